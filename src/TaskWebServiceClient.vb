' Pulls data from REST web services for the stores in a zone or for a single entity, then saves it
' as XML files, imports it as forecasts, or queues per-day forecast retrieval messages.
' GetAndSaveResponse routes on an implementation name to one of three paths: a basic-auth
' download, an AWS download, or a forecast-status pass. The status pass compares each reported
' day's generation time with stored forecasts, queues only missing or newer days, and then updates
' read-only flags. RetrieveForecast fetches one forecast, maps it into an import record and runs
' it through the import service, sending success or failure notifications. Web-call failures are
' audited and sent as a WebServiceCallFailure notification, and only GetForecastStatuses then
' rethrows. The repository, the message service and the performance monitor are resolved on first
' use and cached in instance fields.
Imports Brinofen.Forecasting.BusinessObjects
Imports Brinofen.Forecasting.Data.Interfaces
Imports Brinofen.Forecasting.Services.Interfaces
Imports System.Threading
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataImports
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.Common
Imports System.Net
Imports Brinofen.Web.HttpClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Xml
Imports System.Globalization
Imports RENVATEC.Utilities

Public Class TaskWebServiceClient
    ''' <summary>
    ''' Stays Nothing until the RetrieveForecastMessageService property is first read, so always go
    ''' through that property.
    ''' </summary>
    Dim _retrieveForecastMessageService As IRetrieveForecastMessageService
    ''' <summary>
    ''' UpdateReadOnlyFlag reads this field directly, but it first fills it through the
    ''' ForecastRepository property if it is still Nothing.
    ''' </summary>
    Dim _forecastRepository As IForecastRepository
    ''' <summary>
    ''' Created once per instance on first use of PerfMon. Shared helpers such as GetAndSaveData
    ''' cannot reach it, because it is an instance field.
    ''' </summary>
    Dim _performanceMonitor As PerformanceMonitoring.PerformanceMonitorServiceHelper
    ''' <summary>
    ''' Category name passed to every performance monitor helper built here: the cached one and the
    ''' per-call one in GetAndSaveData.
    ''' </summary>
    Const PerformanceMonitorCategory = "Forecasting"
    ''' <summary>
    ''' Number of retries allowed after a failed repository read in GetDataAndSendMessage, so at
    ''' most four attempts in total.
    ''' </summary>
    Const MaxLogRetryAttempts As Integer = 3

    Private ReadOnly Property RetrieveForecastMessageService As IRetrieveForecastMessageService
        Get
            ' Resolved from the IoC container only on first access; later reads return the cached
            ' instance.
            If _retrieveForecastMessageService Is Nothing Then
                _retrieveForecastMessageService = IoC.Resolve(Of IRetrieveForecastMessageService)()
            End If
            Return _retrieveForecastMessageService
        End Get
    End Property

    Private ReadOnly Property ForecastRepository As IForecastRepository
        Get
            If _forecastRepository Is Nothing Then
                ' Same lazy pattern as above. UpdateReadOnlyFlag relies on it to fill the field
                ' before use.
                _forecastRepository = IoC.Resolve(Of IForecastRepository)()
            End If
            Return _forecastRepository
        End Get
    End Property
    Private ReadOnly Property PerfMon() As PerformanceMonitoring.PerformanceMonitorServiceHelper
        Get
            If _performanceMonitor Is Nothing Then
                ' Errors the helper reports go to HandlePerfMonError, which only audits them, so
                ' timing problems do not stop the task.
                _performanceMonitor = New PerformanceMonitoring.PerformanceMonitorServiceHelper(PerformanceMonitorCategory, AddressOf HandlePerfMonError)
            End If
            Return _performanceMonitor
        End Get
    End Property
    Public Sub GetAndSaveResponse(ByVal url As String,
                                    ByVal childUrl As String,
                                    ByVal accessToken As String,
                                    ByVal secretKey As String,
                                    ByVal region As String,
                                    ByVal userName As String,
                                    ByVal password As String,
                                    ByVal webServiceImplementation As String,
                                    ByVal zoneId As Integer,
                                    ByVal targetFolder As String,
                                    ByVal fileName As String,
                                    ByVal forecastingNumOfDays As Integer,
                                    ByVal forecastingOffsetDays As Integer)
        ' The name is compared exactly and case-sensitively, and any other value makes this call
        ' do nothing. Parameters the chosen branch does not take, such as userName and password
        ' outside basic auth, are ignored.
        If webServiceImplementation = "BasicAuthenticationRestClient" Then
            ProcessForBasicAuth(url, userName, password, zoneId, targetFolder, fileName)
        ElseIf webServiceImplementation = "AWSRestClient" Then
            ProcessForAws(url, accessToken, secretKey, region, zoneId, targetFolder, fileName)
        ElseIf webServiceImplementation = "AWSForecastStatusRestClient" Then
            ' Only this branch uses childUrl, the day count and the offset, which together set the
            ' date window of the status query.
            ProcessForAwsForecastStatus(url, childUrl, accessToken, secretKey, region, zoneId, targetFolder, fileName, forecastingNumOfDays, forecastingOffsetDays)
        End If
    End Sub

    Public Sub RetrieveForecast(ByVal entityId As Integer,
                                    ByVal url As String,
                                    ByVal accessToken As String,
                                    ByVal secretKey As String,
                                    ByVal region As String,
                                    ByVal targetFolder As String,
                                    ByVal fileName As String)
        ' The timer covers the store lookup and the web call. It is stopped before the Nothing
        ' check, so a skipped import still records a duration.
        PerfMon.StartTimer("Retrieve Forecast Duration")
        ' The store number fills {storenumber} in the URL used for the request and in the audit
        ' messages.
        Dim storeNumber = EntityService.GetStoreNumberByEntityID(entityId)
        ' GetForecastData sets this same substituted URL again as the client's ResourceURI before
        ' sending the request.
        Dim client As RESTClient = New AWSRestClient(AddStoreNumberToUrl(url, storeNumber), region, accessToken, secretKey, True)
        ' On an empty response or an error, this returns Nothing after auditing, and
        ' the import is skipped.
        Dim forecastWithVersion = GetForecastData(entityId, AddStoreNumberToUrl(url, storeNumber), targetFolder, fileName, client)
        PerfMon.StopTimer("Retrieve Forecast Duration")
        If forecastWithVersion Is Nothing Then
            Return
        End If

        PerfMon.StartTimer("Import Forecast Duration")
        ' Import errors are caught, audited and notified inside ImportForecast rather than thrown
        ' back here.
        ImportForecast(entityId, storeNumber, forecastWithVersion)
        PerfMon.StopTimer("Import Forecast Duration")
    End Sub

    Private Sub ImportForecast(ByVal entityId As Integer, ByVal storeNumber As String, ByVal forecast As BusinessObjects.ForecastWithVersion)
        ' Any exception from mapping, preparation or import lands in the Catch below. It audits
        ' the exception with its stack trace, sends a WebServiceCallFailure notification and does
        ' not rethrow.
        Try


            Dim forecastImport As New BusinessObjects.ForecastImport
            forecastImport.ResetValidation()
            ' The mapped record replaces the instance created above, so only the result of
            ' PopulateForecastImport reaches the import.
            forecastImport = PopulateForecastImport(storeNumber, forecast)

            ' The following Import properties will be populated in PrepareImportParameters:
            Dim provider As IImportProvider = Nothing
            Dim record As BusinessObjects.IImportable = Nothing
            Dim args As New BusinessObjects.DataImports.ImportRecordArgs
            Dim forecastImportTask As New BusinessObjects.DataImportTask
            Dim auditlogFilePath As String = Nothing
            Dim mapProvideer As ForecastImportMapProvider = Nothing

            ' Fills the ByRef locals with a provider holding a fresh audit list, the record, the
            ' args with a validator, the configured forecast import task, the audit log path and a
            ' map provider. It also inserts a master audit item before anything is imported.
            PrepareImportParameters(entityId, forecastImport, provider, record, args, forecastImportTask, auditlogFilePath, mapProvideer)

            ' This timer spans record population and the whole Import call, so its duration is at
            ' least the one Import logs for the import step alone.
            Dim importTimer As New Stopwatch()
            importTimer.Start()
            mapProvideer.PopulateRecordInternals(record)
            Import(entityId, provider, record, args, forecastImportTask, auditlogFilePath, forecast)
            importTimer.Stop()
            ' Entries in the provider's audit log mean failure. Import has already audited the
            ' same verdict, so this adds a second line with the longer overall duration.
            If provider.AuditLog.Any Then
                AddDataImportAudit(AuditItem.AuditEvent.ForecastImportProcess, $"Duration: {importTimer.Elapsed} Forecast Import store : {forecast.Forecast.StoreNumber} Day : {forecast.Forecast.BusinessDay.ToString("MM-dd-yyyy")} failed", entityId)
            Else
                AddDataImportAudit(AuditItem.AuditEvent.ForecastImportProcess, $"Duration: {importTimer.Elapsed} Forecast Import store : {forecast.Forecast.StoreNumber} Day : {forecast.Forecast.BusinessDay.ToString("MM-dd-yyyy")} successful", entityId)
            End If
        Catch ex As Exception
            ' Subject and body use the forecast payload's own store number and business day. The
            ' body appends the exception message and stack trace.
            Dim messageSubject = $"Forecast Import FAILED store : {forecast.Forecast.StoreNumber} Day : {forecast.Forecast.BusinessDay.ToString("MM-dd-yyyy")}"
            Dim messageBody = $"{messageSubject} : {ex.Message + ex.StackTrace}"
            AddDataImportAudit(AuditItem.AuditEvent.ForecastImportProcess, messageBody, entityId)
            SendWebServiceFailedNotification(messageSubject, messageBody, entityId)
        End Try

    End Sub

    ''' <summary>
    ''' Runs one record through ImportService and copies every provider audit entry into the
    ''' data-import trail. A non-empty list marks the run as failed, and the matching notification
    ''' is sent with the entity's details.
    ''' </summary>
    Private Sub Import(ByVal entityId As Integer, ByVal provider As IImportProvider, ByVal record As BusinessObjects.IImportable, ByVal args As BusinessObjects.DataImports.ImportRecordArgs,
                       ByVal forecastImportTask As BusinessObjects.DataImportTask, ByVal auditlogFilePath As String, ByVal forecast As BusinessObjects.ForecastWithVersion)
        ' Loaded up front because both notifications use the entity's Entity name and EntityID.
        Dim entity = EntityService.GetEntityByEntityID(entityId, True)
        Dim auditMessage = $"{EnumUtils(Of ImportService.ImportType).GetDescription(ImportService.ImportType.ForecastImport)} : {DateTime.UtcNow.ToString()}"

        AddDataImportAudit(AuditItem.AuditEvent.ForecastImportProcess, $"Starting Forecast Import at {DateTime.UtcNow.ToString()} For Store : {forecast.Forecast.StoreNumber} Forecast Day : {forecast.Forecast.BusinessDay.ToString("MM-dd-yyyy")}", entityId)
        Dim importTimer As New Stopwatch()
        importTimer.Start()
        ' The audit log folder comes from the configured task. Whatever ImportRecord adds to
        ' provider.AuditLog decides success or failure below.
        ImportService.ImportRecord(provider, record, args, forecastImportTask.AuditLogFolder, True)
        importTimer.Stop()
        ' Each provider entry is written as its own DataImport audit before the summary line, so
        ' the details come before the failed or successful verdict in the trail.
        AppendAuditLog(provider.AuditLog, AuditItem.AuditEvent.ForecastImportProcess, entityId)
        If provider.AuditLog.Any Then
            AddDataImportAudit(AuditItem.AuditEvent.ForecastImportProcess, $"Duration: {importTimer.Elapsed} Forecast Import store : {forecast.Forecast.StoreNumber} Day : {forecast.Forecast.BusinessDay.ToString("MM-dd-yyyy")} failed", entityId)
            SendFailedNotification(provider, forecastImportTask, forecast, entity)
        Else
            AddDataImportAudit(AuditItem.AuditEvent.ForecastImportProcess, $"Duration: {importTimer.Elapsed} Forecast Import store : {forecast.Forecast.StoreNumber} Day : {forecast.Forecast.BusinessDay.ToString("MM-dd-yyyy")} successful", entityId)
            SendSuccessfulNotification(provider, forecastImportTask, forecast, entity)
        End If

    End Sub

    ''' <summary>
    ''' Builds the subject, a dashed separator and a blank line, then one "error:" line per provider
    ''' audit entry. It sends this as a ForecastImportSuccessful notification tied to the task's
    ''' TaskNameId.
    ''' </summary>
    Private Shared Sub SendSuccessfulNotification(provider As IImportProvider, forecastImportTask As BusinessObjects.DataImportTask, forecast As BusinessObjects.ForecastWithVersion, entity As BusinessObjects.Entity)
        Dim messageSubject = $"Forecast Import Successful for store {entity.Entity} and BusinessDay {forecast.Forecast.BusinessDay.ToString("MM-dd-yyyy")}"
        Dim messageBody As New Text.StringBuilder
        messageBody.AppendFormat("{0}{1}--------------------------{2}", messageSubject, vbCrLf, vbCrLf)
        messageBody.AppendLine()
        For Each e In provider.AuditLog
            messageBody.AppendFormat("error: {0}{1}", e.AuditDetails, vbCrLf)
        Next
        AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(AutoNotification.AutoNotificationType.ForecastImportSuccessful, forecastImportTask.TaskNameId, messageSubject, messageBody.ToString, 0, entity.EntityID, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Same layout as the success message, sent as ForecastImportFailed. Here the "error:" lines
    ''' list the provider entries that made Import treat the run as failed.
    ''' </summary>
    Private Shared Sub SendFailedNotification(provider As IImportProvider, forecastImportTask As BusinessObjects.DataImportTask, forecast As BusinessObjects.ForecastWithVersion, entity As BusinessObjects.Entity)
        Dim messageSubject = $"Forecast Import Failed for store {entity.Entity} and BusinessDay {forecast.Forecast.BusinessDay.ToString("MM-dd-yyyy")}"
        Dim messageBody As New Text.StringBuilder
        messageBody.AppendFormat("{0}{1}--------------------------{2}", messageSubject, vbCrLf, vbCrLf)
        messageBody.AppendLine()
        For Each e In provider.AuditLog
            messageBody.AppendFormat("error: {0}{1}", e.AuditDetails, vbCrLf)
        Next
        AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(AutoNotification.AutoNotificationType.ForecastImportFailed, forecastImportTask.TaskNameId, messageSubject, messageBody.ToString, 0, entity.EntityID, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A failed send is recorded as a web-service audit instead of escaping, so callers' Catch
    ''' blocks finish reporting the original error.
    ''' </summary>
    Private Shared Sub SendWebServiceFailedNotification(messageSubject As String, messageBody As String, entityId As Long)
        Try
            AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotification.AutoNotificationType.WebServiceCallFailure, messageSubject, messageBody, 0, entityId)
        Catch ex As Exception
            AddWebServiceAudit($"Unable to send WebServiceCallFailure notification ""{messageSubject}"": {ex.Message}", entityId)
        End Try

    End Sub

    ''' <summary>
    ''' Builds every object the import needs and hands them back through ByRef parameters. The
    ''' caller must use the values returned here, not the ones it passed in.
    ''' </summary>
    Private Sub PrepareImportParameters(ByVal entityId As Integer, ByVal forecastImport As BusinessObjects.ForecastImport, ByRef provider As IImportProvider, ByRef record As BusinessObjects.IImportable, ByRef args As BusinessObjects.DataImports.ImportRecordArgs, ByRef forecastImportTask As BusinessObjects.DataImportTask, ByRef auditlogFilePath As String, ByRef mapProvideer As ForecastImportMapProvider)
        ' No task controller is supplied; Nothing goes to both the provider and the args.
        Dim taskController As RENVATEC.Utilities.ITaskController = Nothing


        ' The master audit is inserted first and then attached to the provider as MasterAudit. The
        ' args get a separate new, empty AuditItem.
        Dim masterAudit As AuditItem = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.DataImport, AuditItem.AuditEvent.BeginDataImportTask, $"Data Import on {DateTime.UtcNow.ToString}", "Starting Data Import", entityId, Nothing)
        AuditService.InsertAuditItem(masterAudit, Nothing)


        provider = New ForecastImportProvider(ImportService.ImportLoggingLevel.Verbose, taskController)
        With provider
            ' A new, empty list for each run means the failure check in Import sees only entries
            ' from this import.
            .AuditLog = New AuditDataImportList
            .MasterAudit = masterAudit
            .LogLevel = ImportService.ImportLoggingLevel.Verbose
        End With
        record = forecastImport
        With args
            .Validator = New ForecastImportValidator
            .ImportReference = ""
            .MasterAudit = New AuditItem
            .TaskController = taskController
            .LogLevel = ImportLevel.Verbose
        End With
        With forecastImportTask
            ' Replaces the passed task with the first data import of type ForecastImport returned
            ' by TaskService.GetDataImports(0). If there is none, the next line throws on Nothing
            ' and ImportForecast's Catch reports it.
            forecastImportTask = TaskService.GetDataImports(0).FirstOrDefault(Function(x) x.ImportType = ImportService.ImportType.ForecastImport)
        End With

        ' Makes sure the timestamped audit log file exists in the task's folder and returns its
        ' path.
        auditlogFilePath = CreateAuditLog(forecastImportTask.AuditLogFileName, forecastImportTask.AuditLogFolder)

        mapProvideer = New ForecastImportMapProvider()
    End Sub

    ''' <summary>
    ''' Copies a retrieved forecast into a new ForecastImport: the day-level figures, generation
    ''' date and flags, then one import row per metric, sales item and inventory item detail, kept
    ''' in source order.
    ''' </summary>
    Private Shared Function PopulateForecastImport(storeNumber As String, forecast As BusinessObjects.ForecastWithVersion) As BusinessObjects.ForecastImport
        Dim forecastImport = New BusinessObjects.ForecastImport()
        forecastImport.BusinessDay = forecast.Forecast.BusinessDay
        ' Each import gets its own ForecastImportValidator as ExternalValidator, separate from the
        ' one PrepareImportParameters puts on the args.
        forecastImport.ExternalValidator = New ForecastImportValidator()
        forecastImport.GenerationDate = forecast.GenerationDate
        forecastImport.LastYearSales = forecast.Forecast.LastYearSales
        forecastImport.LastYearTransactionCount = forecast.Forecast.LastYearTransactionCount
        forecastImport.Sales = forecast.Forecast.Sales
        ' Taken from the entity lookup, not from the payload, so the import belongs to the entity
        ' that was queried.
        forecastImport.StoreNumber = storeNumber
        forecastImport.TransactionCount = forecast.Forecast.TransactionCount
        forecastImport.ReadOnly = forecast.Forecast.ReadOnly
        forecastImport.ForecastBasis = forecast.Forecast.ForecastBasis
        For Each metric In forecast.Forecast.MetricDetail
            Dim metricDetailImport = New BusinessObjects.MetricDetailImport()
            metricDetailImport.IntervalStart = metric.IntervalStart
            metricDetailImport.LastYearSales = metric.LastYearSales
            metricDetailImport.LastYearTransactionCount = metric.LastYearTransactionCount
            metricDetailImport.Sales = metric.Sales
            metricDetailImport.ServiceType = metric.ServiceType
            metricDetailImport.TransactionCount = metric.TransactionCount
            forecastImport.MetricDetails.Add(metricDetailImport)
        Next

        ' Sales item and inventory rows carry counts only (LastYearCount and TransactionCount) and
        ' no sales amounts.
        For Each salesItem In forecast.Forecast.SalesItemDetail
            Dim salesItemDetailImport = New BusinessObjects.SalesItemDetailImport()
            salesItemDetailImport.IntervalStart = salesItem.IntervalStart
            salesItemDetailImport.SalesItemCode = salesItem.SalesItemCode
            salesItemDetailImport.ServiceType = salesItem.ServiceType
            salesItemDetailImport.LastYearCount = salesItem.LastYearCount
            salesItemDetailImport.TransactionCount = salesItem.TransactionCount
            forecastImport.SalesItemDetails.Add(salesItemDetailImport)
        Next
        For Each inventoryItem In forecast.Forecast.InventoryItemDetail
            Dim inventoryItemDetailImport = New BusinessObjects.InventoryItemDetailImport()
            inventoryItemDetailImport.IntervalStart = inventoryItem.IntervalStart
            inventoryItemDetailImport.ItemCode = inventoryItem.ItemCode
            inventoryItemDetailImport.ServiceType = inventoryItem.ServiceType
            inventoryItemDetailImport.LastYearCount = inventoryItem.LastYearCount
            inventoryItemDetailImport.TransactionCount = inventoryItem.TransactionCount
            forecastImport.InventoryItemDetails.Add(inventoryItemDetailImport)
        Next

        Return forecastImport
    End Function

    ''' <summary>
    ''' Queries the status endpoint for one entity over a date window and returns a map from
    ''' business day to reported generation time. An empty list returns Nothing. Unlike the other
    ''' web calls here, errors are audited, notified and then rethrown.
    ''' </summary>
    Public Function GetForecastStatuses(ByVal entityId As Long, ByVal url As String, ByVal accessToken As String, ByVal secretKey As String, ByVal region As String, ByVal startDate As DateTime, ByVal endDate As DateTime) As Dictionary(Of DateTime, DateTime)

        Try
            PerfMon.StartTimer("Get Forecast Status Duration")
            Dim storeNumber = EntityService.GetStoreNumberByEntityID(entityId)
            ' Placeholders are filled in this order: {storenumber}, then {fromdate} and {todate}
            ' as MM-dd-yyyy. A placeholder missing from the URL is simply skipped.
            url = AddStoreNumberToUrl(url, storeNumber)
            url = AddFromDateToUrl(url, startDate)
            url = AddToDateToUrl(url, endDate)
            Dim client = New AWSRestClient(url, region, accessToken, secretKey)
            client.ResourceURI = url

            Dim getForecastStatusTimer = New Stopwatch()
            getForecastStatusTimer.Start()
            Dim responseResult = client.Get(Of String)()

            ' Expects a JSON array of objects. Only each object's first property is read: its name
            ' is the business day and its value is the generation time.
            Dim statusList As List(Of Dictionary(Of String, String)) = JsonConvert.DeserializeObject(Of List(Of Dictionary(Of String, String)))(responseResult.Response)

            getForecastStatusTimer.Stop()
            If statusList.Count > 0 Then
                AddWebServiceAudit($"Duration: {getForecastStatusTimer.Elapsed} JSON Response from {url} is successful", entityId)
            Else
                AddWebServiceAudit($"Duration: {getForecastStatusTimer.Elapsed} JSON Response from {url} is null or empty", entityId)
                ' Stopped here as well, because this early return skips the stop further down.
                PerfMon.StopTimer("Get Forecast Status Duration")
                Return Nothing
            End If

            Dim statusDictionary = New Dictionary(Of DateTime, DateTime)()

            For Each status As Dictionary(Of String, String) In statusList
                ' Keys are parsed strictly as MM-dd-yyyy with the invariant culture, and values
                ' with DateTime.Parse in the current culture. A day that appears twice makes Add
                ' throw, which the Catch reports and rethrows.
                statusDictionary.Add(DateTime.ParseExact(status.FirstOrDefault().Key, "MM-dd-yyyy", CultureInfo.InvariantCulture), DateTime.Parse(status.FirstOrDefault().Value))
            Next
            PerfMon.StopTimer("Get Forecast Status Duration")
            Return statusDictionary
        Catch ex As Exception
            ' On error the timer is logged as failed instead of being stopped.
            PerfMon.LogError("Get Forecast Status Duration")
            ' SafeGetStoreNumber keeps a second lookup failure from masking the original exception
            ' while the message is built.
            Dim messageSubject = $"Error while retrieving forecast statuses for {SafeGetStoreNumber(entityId)}"
            Dim messageBody = $"{messageSubject} from {url} : {ex.Message}"
            AddWebServiceAudit(messageBody, entityId)
            SendWebServiceFailedNotification(messageSubject, messageBody, entityId)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the status check and queueing for one entity over an explicit window, without updating
    ''' read-only flags.
    ''' </summary>
    Public Sub QueueForecastMessageForSingleEntity(ByVal entityId As Long, ByVal url As String, ByVal childUrl As String, ByVal accessToken As String, ByVal secretKey As String, ByVal region As String, ByVal targetFolder As String, ByVal fileName As String, ByVal startDate As DateTime, ByVal endDate As DateTime)

        ' Thrown to the caller before any web call is made.
        If String.IsNullOrEmpty(childUrl) Then
            Throw New Exception(String.Format("Child Url is missing: {0}", childUrl))
        End If

        Dim localTime As DateTime = EntityService.GetLocalEntityTime(entityId)

        Dim afterEndDiff As Integer = DateDiff(DateInterval.Day, startDate, endDate)
        Dim afterStartDiff As Integer = DateDiff(DateInterval.Day, localTime, startDate)
        Dim storeNumber = EntityService.GetStoreNumberByEntityID(entityId)
        ' The client receives the raw template URL. GetDataAndSendMessage sets the real
        ' ResourceURI after filling the placeholders.
        Dim client As RESTClient = New AWSRestClient(url, region, accessToken, secretKey)

        PerfMon.StartTimer("Get Forecast Status Duration")
        ' The store number is substituted now. The date placeholders are filled inside
        ' GetDataAndSendMessage from startDate and endDate.
        GetDataAndSendMessage(entityId, storeNumber, AddStoreNumberToUrl(url, storeNumber), childUrl, accessToken, secretKey, region, targetFolder, fileName, startDate, endDate, client)
        PerfMon.StopTimer("Get Forecast Status Duration")
    End Sub

    ''' <summary>
    ''' Zone-wide status pass. For each entity it derives the window from the offset and day count,
    ''' queues messages for new or newer days, then updates that entity's read-only flags.
    ''' </summary>
    Private Sub ProcessForAwsForecastStatus(ByVal url As String, ByVal childUrl As String, ByVal accessToken As String, ByVal secretKey As String, ByVal region As String, ByVal zoneId As Integer, ByVal targetFolder As String, ByVal fileName As String, ByVal forecastingNumOfDays As Integer, forecastingOffsetDays As Integer)

        ' Both inputs are checked before any entity is processed, and either failure throws to the
        ' caller.
        If zoneId <= 0 Then
            Throw New Exception(String.Format("Zoneid is missing: {0}", url))
        End If

        If String.IsNullOrEmpty(childUrl) Then
            Throw New Exception(String.Format("Child Url is missing: {0}", childUrl))
        End If

        PerfMon.StartTimer($"Get All Forecast Statuses Duration")
        For Each entId As Long In EntityZoneService.GetEntityListByZoneID(zoneId)

            Dim storeNumber = EntityService.GetStoreNumberByEntityID(entId)
            ' A new client per entity. The per-entity URL is set inside GetDataAndSendMessage.
            Dim client As RESTClient = New AWSRestClient(url, region, accessToken, secretKey)

            Dim localTime As DateTime = DateTime.MinValue
            Dim startDate As DateTime = DateTime.MinValue
            Dim endDate As DateTime = DateTime.MinValue
            ' All three ByRef values are overwritten, so the MinValue starting values never reach
            ' the web call.
            AssignStartDateAndEndDate(forecastingNumOfDays, forecastingOffsetDays, entId, localTime, startDate, endDate)

            PerfMon.StartTimer("Get Forecast Status Duration")
            GetDataAndSendMessage(entId, storeNumber, AddStoreNumberToUrl(url, storeNumber), childUrl, accessToken, secretKey, region, targetFolder, fileName, startDate, endDate, client)
            PerfMon.StopTimer("Get Forecast Status Duration")

            ' Runs even when the status call failed, because GetDataAndSendMessage catches its own
            ' errors. It uses the same run time and start date that set the window.
            UpdateReadOnlyFlag(entId, localTime, startDate)
        Next
        PerfMon.StopTimer($"Get All Forecast Statuses Duration")

    End Sub

    ''' <summary>
    ''' localTime here is the server clock, not the entity's local time. Each date is
    ''' truncated to midnight through its Date property, independent of the current culture.
    ''' Example: offset 1 and 7 days, run on day D, gives
    ''' startDate D+1 00:00 and endDate D+8 00:00.
    ''' </summary>
    Private Shared Sub AssignStartDateAndEndDate(forecastingNumOfDays As Integer, forecastingOffsetDays As Integer, entityId As Long, ByRef localTime As Date, ByRef startDate As Date, ByRef endDate As Date)
        ' Read once, so the window and the later read-only update share the same instant.
        localTime = DateTime.Now

        startDate = localTime.AddDays(forecastingOffsetDays)
        startDate = startDate.Date

        ' Counted from the truncated start date, so the window spans forecastingNumOfDays days
        ' whatever the time of day.
        endDate = startDate.AddDays(forecastingNumOfDays)
        endDate = endDate.Date
    End Sub

    ''' <summary>
    ''' Downloads each zone entity's data through the AWS client and saves it as XML, one
    ''' timestamped file per store.
    ''' </summary>
    Private Sub ProcessForAws(ByVal url As String, ByVal accessToken As String, ByVal secretKey As String, ByVal region As String, ByVal zoneId As Integer, ByVal targetFolder As String, ByVal fileName As String)

        If zoneId <= 0 Then
            Throw New Exception(String.Format("Zoneid is missing: {0}", url))
        End If

        ' Timer names use the text after the last "/" in targetFolder. With no "/", LastIndexOf
        ' returns -1, so the whole name is used; for example "exports/sales" gives "Get All sales
        ' Files Duration".
        PerfMon.StartTimer($"Get All {targetFolder.Substring(targetFolder.LastIndexOf("/") + 1)} Files Duration")
        For Each entId As Long In EntityZoneService.GetEntityListByZoneID(zoneId)
            PerfMon.StartTimer($"Get {targetFolder.Substring(targetFolder.LastIndexOf("/") + 1)} File Duration")
            Dim storeNumber = EntityService.GetStoreNumberByEntityID(entId)
            ' The client and GetAndSaveData both get the URL with {storenumber} filled, so each
            ' store is queried separately.
            Dim client As RESTClient = New AWSRestClient(AddStoreNumberToUrl(url, storeNumber), region, accessToken, secretKey, True)
            Dim newFileName = AddExecutionTimeAndStoreNumberToFileName(fileName, storeNumber)
            GetAndSaveData(entId, AddStoreNumberToUrl(url, storeNumber), targetFolder, newFileName, client)
            PerfMon.StopTimer($"Get {targetFolder.Substring(targetFolder.LastIndexOf("/") + 1)} File Duration")
        Next
        PerfMon.StopTimer($"Get All {targetFolder.Substring(targetFolder.LastIndexOf("/") + 1)} Files Duration")

    End Sub

    ''' <summary>
    ''' One basic-auth client with one set of credentials serves every entity. The URL is used as
    ''' given, with no store number substitution.
    ''' </summary>
    Private Shared Sub ProcessForBasicAuth(ByVal url As String, ByVal userName As String, ByVal password As String, ByVal zoneId As Integer, ByVal targetFolder As String, ByVal fileName As String)
        Dim client As RESTClient = New BasicAuthenticationRestClient()
        Dim webClient = CType(client, BasicAuthenticationRestClient)
        webClient.SetCredentials(userName, password)
        ' With a zone, each entity's store number only shapes the file name. Without one, a single
        ' call is audited against entity 0 and saved under fileName unchanged, with no timestamp.
        If zoneId > 0 Then
            Dim entities = EntityZoneService.GetEntityListByZoneID(zoneId)
            For Each entId As Long In entities
                Dim storeNumber = EntityService.GetStoreNumberByEntityID(entId)
                Dim newFileName = AddExecutionTimeAndStoreNumberToFileName(fileName, storeNumber)
                GetAndSaveData(entId, url, targetFolder, newFileName, client)
            Next
        Else
            GetAndSaveData(0, url, targetFolder, fileName, client)
        End If
    End Sub

    ''' <summary>
    ''' Fills {storenumber}, falls back to ws.xml when the result is empty, and inserts a local-time
    ''' timestamp before the extension, dropping any directory part. For example,
    ''' "store_{storenumber}.xml" for store 123 gives "store_123_", then yyyyMMddHHmmss, then
    ''' ".xml".
    ''' </summary>
    Private Shared Function AddExecutionTimeAndStoreNumberToFileName(fileName As String, storeNumber As String) As String
        fileName = fileName.Replace("{storenumber}", storeNumber)
        If String.IsNullOrEmpty(fileName) Then
            fileName = "ws.xml"
        End If
        Dim ext = System.IO.Path.GetExtension(fileName)
        Dim filenameNoExtension = System.IO.Path.GetFileNameWithoutExtension(fileName)
        Return $"{filenameNoExtension}_{DateTime.Now.ToString("yyyyMMddHHmmss")}{ext}"
    End Function

    ''' <summary>
    ''' Fetches JSON, converts it to XML under a "root" element and saves it to targetfolder. Errors
    ''' are audited and notified but not rethrown, so zone loops move on to the next entity.
    ''' </summary>
    Private Shared Sub GetAndSaveData(ByVal entityId As Long, ByVal url As String, ByVal targetfolder As String, ByVal fileName As String, ByVal client As RESTClient)
        Try

            Dim webServicePerfMon = New PerformanceMonitoring.PerformanceMonitorServiceHelper(PerformanceMonitorCategory, AddressOf HandlePerfMonError)

            'get resource 
            Dim resourceURI = New Uri(url)
            ' The Uri built just above throws on a malformed URL, which sends that case to the
            ' Catch before any request is made.
            client.ResourceURI = url


            Dim getTimer = New Stopwatch()
            getTimer.Start()

            'Send Request
            Dim responseResult = client.Get(Of String)()


            'Deserialize resource 
            Dim jsonString = responseResult.Response
            ' An empty or non-JSON body fails to parse here and also ends in the Catch.
            Dim jsondata As JToken = JToken.Parse(jsonString)
            getTimer.Stop()
            'now that we know that we got a response
            'we will need to see if we need to serialize it and save it

            If jsondata.Count = 0 Then
                ' An empty JSON object or array is audited, and no file is written.
                AddWebServiceAudit($"Duration: {getTimer.Elapsed} JSON Response from {url} is null or empty", entityId)
                Return
            End If
            If jsondata.Type = JTokenType.Array Then
                ' A top-level array is wrapped in an object because the XML conversion needs one
                ' root object. For example, [{"a":1},{"a":2}] becomes root with two Record
                ' children, each holding one a element.
                jsonString = "{ Record: " & jsonString & "}"
            End If

            Dim doc As XmlDocument = JsonConvert.DeserializeXmlNode(jsonString, "root")
            Dim pathToSave = System.IO.Path.Combine(targetfolder, fileName)
            ' An existing file at the same path is overwritten.
            doc.Save(pathToSave)
            AddWebServiceAudit($"Duration: {getTimer.Elapsed} Web Service call from {url} successfully saved to {pathToSave}", entityId)

        Catch ex As Exception
            Dim messageSubject = $"Error getting or saving data for {SafeGetStoreNumber(entityId)}"
            Dim messageBody = $"{messageSubject} from {url} to {targetfolder}\{fileName}: {ex.Message}"
            AddWebServiceAudit(messageBody, entityId)
            SendWebServiceFailedNotification(messageSubject, messageBody, entityId)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches one forecast as JSON and maps it onto ForecastWithVersion by Json.NET property
    ''' matching.
    ''' </summary>
    Private Shared Function GetForecastData(ByVal entityId As Long, ByVal url As String, ByVal targetfolder As String, ByVal fileName As String, ByVal client As RESTClient) As BusinessObjects.ForecastWithVersion
        Try


            Dim forecastWithVer As BusinessObjects.ForecastWithVersion = Nothing

            'get resource 
            client.ResourceURI = url

            Dim getTimer = New Stopwatch()
            getTimer.Start()

            'Send Request
            Dim responseResult = client.Get(Of String)()


            'Deserialize resource 
            Dim jsonString = responseResult.Response
            Dim jsondata As JToken = JToken.Parse(jsonString)
            getTimer.Stop()
            'now that we know that we got a response
            'we will need to see if we need to serialize it and save it

            If jsondata.Count = 0 Then
                AddWebServiceAudit($"Duration: {getTimer.Elapsed} JSON Response from {url} is null or empty", entityId)
                Return Nothing
            End If
            ' Properties missing from the JSON keep their defaults. A value that cannot convert
            ' throws and is handled by the Catch.
            forecastWithVer = jsondata.ToObject(Of BusinessObjects.ForecastWithVersion)()

            AddWebServiceAudit($"Duration: {getTimer.Elapsed} Web Service call from {url} successfully", entityId)

            Return forecastWithVer
        Catch ex As Exception
            Dim messageSubject = $"Error retrieving forecast for {SafeGetStoreNumber(entityId)}"
            Dim messageBody = $"{messageSubject} from {url} : {ex.Message}"
            AddWebServiceAudit(messageBody, entityId)
            SendWebServiceFailedNotification(messageSubject, messageBody, entityId)
        End Try
        ' Reached only after the Catch, so callers get Nothing for both empty and failed
        ' responses.
        Return Nothing
    End Function
    ''' <summary>
    ''' Handles one entity of the status pass. It fetches day-to-generation-time pairs for the
    ''' window and loads stored forecasts for those days. A retrieval message is queued only for
    ''' days whose stored forecast is missing or older than the reported time. Any failure,
    ''' including exhausted repository retries, is audited and notified rather than rethrown.
    ''' </summary>
    Private Sub GetDataAndSendMessage(ByVal entityId As Long, ByVal storeNumber As String, ByVal url As String, ByVal childUrl As String, ByVal accessToken As String, ByVal secretKey As String, ByVal region As String, ByVal targetFolder As String, ByVal fileName As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal client As RESTClient)
        Try
            ' The URL arrives with {storenumber} already filled; here the window bounds are added
            ' as MM-dd-yyyy.
            url = AddFromDateToUrl(url, startDate)
            url = AddToDateToUrl(url, endDate)

            'get resource 
            client.ResourceURI = url

            Dim getTimer = New Stopwatch()
            getTimer.Start()

            'Send Request
            Dim responseResult = client.Get(Of String)()

            'Deserialize resource 
            Dim jsonString = responseResult.Response
            ' Same shape as in GetForecastStatuses: an array of objects whose first property maps
            ' a day to a generation time.
            Dim statusList As List(Of Dictionary(Of String, String)) = JsonConvert.DeserializeObject(Of List(Of Dictionary(Of String, String)))(jsonString)

            getTimer.Stop()
            'now that we know that we got a response we can send the information necessary to import

            If statusList.Count > 0 Then
                ' On success the full JSON body is written into the audit.
                AddWebServiceAudit($"Duration: {getTimer.Elapsed} JSON Response from {url} is successful: {jsonString}", entityId)
            Else
                AddWebServiceAudit($"Duration: {getTimer.Elapsed} JSON Response from {url} is null or empty", entityId)
                Return
            End If
            'We want to be able to filter status dates that have already been imported, since the status dates may change
            'as the real-time forecast is updated, but the generation dates could stay the same.
            'To do this, we will need to get existing forecasts in the database to compare them to the status
            'json results.  This way, if the status info isn't new or changed in anyway, we won't need to call the
            'forecast webservice at all to get that information not returning that data they way we would if we just called
            'the forecast webservice to see if there is anything new.
            Dim statusDictionary = New Dictionary(Of DateTime, DateTime)()
            For Each status As Dictionary(Of String, String) In statusList
                ' Keys are parsed strictly as MM-dd-yyyy. Values are parsed in the current culture
                ' and converted to UTC when they carry an offset or zone marker. A day listed
                ' twice makes Add throw, which aborts this entity in the Catch.
                statusDictionary.Add(DateTime.ParseExact(status.FirstOrDefault().Key, "MM-dd-yyyy", CultureInfo.InvariantCulture), Date.Parse(status.FirstOrDefault().Value, Nothing, DateTimeStyles.AdjustToUniversal))
            Next

            ' The dictionary is rebuilt by inserting entries in ascending day order before the
            ' queueing loop reads it.
            Dim statusDictionarySorted As IOrderedEnumerable(Of KeyValuePair(Of DateTime, DateTime)) = statusDictionary.OrderBy(Function(x) x.Key)

            statusDictionary = statusDictionarySorted.ToDictionary(Function(x) x.Key, Function(x) x.Value)

            Dim forecast As List(Of Brinofen.Forecasting.BusinessObjects.Forecast) = New List(Of Brinofen.Forecasting.BusinessObjects.Forecast)()

            Dim repositoryCalled As Boolean = False
            ' Retries remaining. Failures take it from 3 to 2, 1, 0 and -1, and only -1 rethrows.
            ' So there are at most four reads, with a one-second pause after each of the first
            ' three failures.
            Dim maxTries = MaxLogRetryAttempts

            While Not repositoryCalled
                Try
                    ' The upper bound is endDate plus one day, so the read reaches one day past
                    ' the window end.
                    forecast = ForecastRepository.GetForecastsByEntityIdAndDateRange(entityId, startDate, endDate.AddDays(1)).ToList()
                    repositoryCalled = True
                Catch ex As Exception
                    maxTries -= 1
                    If maxTries < 0 Then
                        Throw
                    End If
                    Thread.Sleep(1000)
                End Try
            End While

            ' Keeps one stored forecast per BusinessDay: the one with the latest
            ' ExternalGenerationDate. A record without that date sorts last in descending order,
            ' so a dated record wins over an undated one.
            Dim removeDuplicates As List(Of Brinofen.Forecasting.BusinessObjects.Forecast) = forecast.GroupBy(Function(x) x.BusinessDay, Function(key, xs) xs _
                                                                                                                .OrderByDescending(Function(z) z.ExternalGenerationDate) _
                                                                                                                .First()).ToList()

            For Each status As KeyValuePair(Of DateTime, DateTime) In statusDictionary
                Dim statusDict As KeyValuePair(Of DateTime, DateTime) = status
                ' The ToString and Parse round trip drops fractional seconds, since the default
                ' format has none. Status and stored times are therefore compared at whole-second
                ' precision.
                Dim dateValueNew As Date = Date.Parse(statusDict.Value.ToString(), Nothing, DateTimeStyles.AdjustToUniversal)
                ' A day is skipped only when its kept stored forecast has an
                ' ExternalGenerationDate at or after the status time. For example, a status time
                ' of 10:00:00 against a stored 09:59:59 is queued, while a stored 10:00:00 is
                ' skipped.
                Dim forecastRecord As Brinofen.Forecasting.BusinessObjects.Forecast = removeDuplicates.Where(Function(x) (x.BusinessDay = statusDict.Key) AndAlso ((x.ExternalGenerationDate IsNot Nothing) AndAlso (Date.Parse(x.ExternalGenerationDate.Value.ToString(), Nothing, DateTimeStyles.AdjustToUniversal) >= dateValueNew))).FirstOrDefault()

                If forecastRecord Is Nothing Then
                    ' The child URL gets the store number and the day. The file name gets the
                    ' store number and timestamp first and the day second, so "{forecastdate}"
                    ' survives the timestamp step. For example,
                    ' "f_{storenumber}_{forecastdate}.xml" becomes "f_123_", the MM-dd-yyyy day,
                    ' "_", the timestamp and ".xml".
                    Dim messageChildUrl As String = AddStoreNumberToUrl(childUrl, storeNumber)
                    messageChildUrl = AddForecastDateToUrl(messageChildUrl, statusDict.Key)
                    Dim messageFileName As String = AddExecutionTimeAndStoreNumberToFileName(fileName, storeNumber)
                    messageFileName = AddForecastDateToFileName(messageFileName, statusDict.Key)

                    ' Nothing is fetched here. The queue entry carries that day's URL,
                    ' credentials, target folder and file name.
                    RetrieveForecastMessageService.QueueSingle(entityId, statusDict.Key, messageChildUrl, accessToken, secretKey, region, targetFolder, messageFileName)
                    AddForecastAudit(AuditItem.AuditEvent.ForecastStatusMessageQueued, $"Forecast Status Message is queued for store {entityId} and date {statusDict.Key}", entityId)
                Else
                    Dim dbGenerationDateValue As Date = Date.Parse(forecastRecord.ExternalGenerationDate.Value.ToString(), Nothing, DateTimeStyles.AdjustToUniversal)
                    ' The skip audit records both the status time and the stored time, showing why
                    ' no message was queued.
                    AddForecastAudit(AuditItem.AuditEvent.ForecastImportStatusSkipped, $"Forecast Import skipped for store {entityId} and date {statusDict.Key}, status endpoint returned GenerationDate {dateValueNew} - existing forecast ({forecastRecord.Id}) found with ExternalGenerationDate {dbGenerationDateValue}", entityId)
                End If
            Next
        Catch ex As Exception
            Dim messageSubject = $"Error getting or saving forecast data for {SafeGetStoreNumber(entityId)}"
            Dim messageBody = $"{messageSubject} from {url} to {targetFolder}\{fileName}: {ex.Message}"
            AddWebServiceAudit(messageBody, entityId)
            SendWebServiceFailedNotification(messageSubject, messageBody, entityId)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the read-only flag on stored forecasts from the run day up to the day before
    ''' startDate. For example, a run on day D with offset 1 gives startDate D+1, so the range is D
    ''' to D. With offset 0, the end is D-1, before the start.
    ''' </summary>
    Private Sub UpdateReadOnlyFlag(ByVal entityId As Long, ByVal localTime As DateTime, ByVal startDate As DateTime)
        Dim endDate As DateTime = startDate.AddDays(-1)
        If (_forecastRepository Is Nothing) Then
            _forecastRepository = Me.ForecastRepository
        End If
        ' The start bound is passed as MM-dd-yyyy text and the end as a DateTime; False is the
        ' flag value applied.
        _forecastRepository.UpdateReadOnlyFlag(entityId, localTime.ToString("MM-dd-yyyy"), endDate, False)
        AuditService.Audit(AuditItem.AuditCategory.Forecast, AuditItem.AuditEvent.ForecastReadOnlyFlagUpdated, "Forecast ReadOnlyFlag Updated", $"Forecast(s) between {localTime.ToString("MM-dd-yyyy")} - {endDate.ToString("MM-dd-yyyy")} dates are now editable for entity: {entityId}", Convert.ToInt32(entityId))
    End Sub
    ''' <summary>
    ''' Files every web-service message under the WebService category and WebServiceCall event, with
    ''' that event's description as its title.
    ''' </summary>
    Private Shared Sub AddWebServiceAudit(ByVal msg As String, ByVal entityId As Long)
        Dim category = AuditItem.AuditCategory.WebService
        Dim event1 = AuditItem.AuditEvent.WebServiceCall
        Dim auditDesc = EnumUtils(Of AuditItem.AuditEvent).GetDescription(event1)
        AuditService.Audit(category, event1, auditDesc, msg, entityId)
    End Sub
    ''' <summary>
    ''' Forecast-category audit with the caller's event, used for queued and skipped status days.
    ''' </summary>
    Private Shared Sub AddForecastAudit(auditEvent As AuditItem.AuditEvent, ByVal msg As String, ByVal entityId As Long)
        Dim category = AuditItem.AuditCategory.Forecast
        Dim auditDesc = EnumUtils(Of AuditItem.AuditEvent).GetDescription(auditEvent)
        AuditService.Audit(category, auditEvent, auditDesc, msg, entityId)
    End Sub
    ''' <summary>
    ''' DataImport-category audit with the caller's event, used for import start lines, summaries
    ''' and copied provider entries.
    ''' </summary>
    Private Shared Sub AddDataImportAudit(auditEvent As AuditItem.AuditEvent, ByVal msg As String, ByVal entityId As Long)
        Dim category = AuditItem.AuditCategory.DataImport
        Dim auditDesc = EnumUtils(Of AuditItem.AuditEvent).GetDescription(auditEvent)
        AuditService.Audit(category, auditEvent, auditDesc, msg, entityId)
    End Sub
    ''' <summary>
    ''' The token replacement is case-sensitive, and a URL without the token is returned unchanged.
    ''' </summary>
    Private Shared Function AddStoreNumberToUrl(url As String, storeNumber As String) As String
        Return url.Replace("{storenumber}", storeNumber)
    End Function

    ''' <summary>
    ''' Dates are written as month-day-year with dashes, the same form the status keys are parsed
    ''' from.
    ''' </summary>
    Private Shared Function AddFromDateToUrl(url As String, fromDate As DateTime) As String
        Return url.Replace("{fromdate}", fromDate.ToString("MM-dd-yyyy"))
    End Function

    Private Shared Function AddToDateToUrl(url As String, toDate As DateTime) As String
        Return url.Replace("{todate}", toDate.ToString("MM-dd-yyyy"))
    End Function

    ''' <summary>
    ''' Fills {forecastdate} in the child URL, once for each queued day.
    ''' </summary>
    Private Shared Function AddForecastDateToUrl(url As String, forecastDate As DateTime) As String
        Return url.Replace("{forecastdate}", forecastDate.ToString("MM-dd-yyyy"))
    End Function

    Private Shared Function AddForecastDateToFileName(fileName As String, forecastDate As DateTime) As String
        Return fileName.Replace("{forecastdate}", forecastDate.ToString("MM-dd-yyyy"))
    End Function

    ''' <summary>
    ''' Makes sure an empty audit log file exists and returns its path. Any IOException is ignored,
    ''' including one for a missing folder, and the path is still returned; other errors such as
    ''' denied access propagate.
    ''' </summary>
    Private Function CreateAuditLog(ByVal auditLogFileName As String, ByVal auditLogFolder As String) As String

        Dim auditlogFilePath = GetAuditLogFilePath(auditLogFileName, auditLogFolder)
        Try
            If IO.File.Exists(auditlogFilePath) = False Then
                Using createdFile = IO.File.Create(auditlogFilePath)
                End Using
            End If
        Catch ex As IO.IOException
        End Try
        Return auditlogFilePath
    End Function

    Private Function GetAuditLogFilePath(ByVal auditLogFileName As String, ByVal auditLogFolder As String) As String
        ' The configured name passes through FileUtility.ResolveFileNameTimeStamp before being
        ' joined to the folder.
        Dim auditFileNameWithTime = Brinofen.Common.FileUtility.ResolveFileNameTimeStamp(auditLogFileName)
        Dim auditlogFilePath = IO.Path.Combine(auditLogFolder, auditFileNameWithTime)
        Return auditlogFilePath
    End Function

    ''' <summary>
    ''' Copies each provider entry into the audit trail as a DataImport audit with the given event.
    ''' </summary>
    Private Shared Sub AppendAuditLog(ByVal importLog As AuditDataImportList, ByVal auditEvent As AuditItem.AuditEvent, ByVal entityId As Long)
        For Each aDataImportLog In importLog
            AddDataImportAudit(auditEvent, aDataImportLog.AuditDetails, entityId)
        Next
    End Sub

    ''' <summary>
    ''' Appends one line to a text file, retrying only exceptions whose HRESULT low word is 32. The
    ''' counter runs 0 to 3, giving at most four writes and three five-second pauses; any other
    ''' exception propagates at once.
    ''' </summary>
    Private Sub AppendAuditLog(ByVal auditLogFileName As String, ByVal importLog As String)
        Dim retryAttempts As Integer = 0

        While retryAttempts <= 3
            Try
                Using sw As IO.StreamWriter = IO.File.AppendText(auditLogFileName)
                    sw.WriteLine(importLog)
                End Using
                ' Leaves the loop after a successful write; without this the line would be written
                ' again.
                Exit While

            Catch ex As Exception When (System.Runtime.InteropServices.Marshal.GetHRForException(ex) And &HFFFF) = 32
                retryAttempts += 1
                If retryAttempts > 3 Then
                    Throw
                Else
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        End While
    End Sub


    Private Sub AuditImportComplete(ByVal auditlogFilePath As String, ByVal messageImport As String)
        ' Produces "<messageImport>: Data Import Complete at : " followed by the current UTC time
        ' as current-culture text.
        Dim auditImportCompleteMessage As String = messageImport & ": " & "Data Import Complete" & " at : " & System.DateTime.UtcNow.ToString
        AppendAuditLog(auditlogFilePath, auditImportCompleteMessage)
    End Sub


    Private Sub AuditFailedImport(ByVal auditlogFilePath As String, ByVal messageImport As String)
        ' Same format as the completion line, with "Data Import Failed" in place of "Data Import
        ' Complete".
        Dim auditImportFailMessage As String = messageImport & ": " & "Data Import Failed" & " at : " & System.DateTime.UtcNow.ToString
        AppendAuditLog(auditlogFilePath, auditImportFailMessage)
    End Sub


    Private Sub AuditStartingImport(ByVal auditlogFilePath As String, ByVal messageImport As String, ByVal storeNumber As String, ByVal forecastDay As Date)
        ' The start line carries the UTC start time, store number and forecast day, and the import
        ' label is put in front of it.
        Dim auditImportStartMessage As String = "Starting Forecast Import at " & System.DateTime.UtcNow.ToString & " For Store : " & storeNumber & " Forecast Day : " & forecastDay.ToString("MM-dd-yyyy")
        Dim auditImportMessage As String = messageImport & ": " & auditImportStartMessage
        AppendAuditLog(auditlogFilePath, auditImportMessage)
    End Sub


    ''' <summary>
    ''' Used only while building error messages, so a failing entity lookup gives "&lt;unknown&gt;"
    ''' instead of throwing inside a Catch.
    ''' </summary>
    Private Shared Function SafeGetStoreNumber(entityId As Long) As String
        Dim storeNumber = "<unknown>"
        Try
            storeNumber = EntityService.GetStoreNumberByEntityID(entityId)
        Catch
        End Try
        Return storeNumber
    End Function

    ''' <summary>
    ''' Callback for performance monitor errors: it writes a warning audit and lets the task keep
    ''' running.
    ''' </summary>
    Private Shared Sub HandlePerfMonError(ex As Exception)
        AuditService.Audit(AuditItem.AuditCategory.WebService,
                           AuditItem.AuditEvent.WebServiceCall,
                            $"Warning: error while trying to log task performance: {ex.Message}{vbCrLf} Task continuing to run...")
    End Sub
End Class
