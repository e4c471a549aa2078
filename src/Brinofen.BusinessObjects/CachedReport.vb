Imports Brinofen.Services

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A produced report file kept for reuse by the same report and parameters. ReportStatus holds
    ''' a CachedReportStatus, with the Hidden bit added for reports produced for another user.
    ''' </summary>
    <Serializable()>
    Public Class CachedReport

        ''' <summary>
        ''' Base statuses use small numbers and Hidden is the separate 256 bit, so the two combine
        ''' with Or; Ready with Hidden is 4 Or 256 = 260. The enum has no Flags attribute, so
        ''' 260.ToString() gives "260", not a name.
        ''' </summary>
        Public Enum CachedReportStatus
            Pending = 1
            Queued = 2
            Processing = 3
            Ready = 4
            Completed = 5
            NotFound = 6
            [Error] = 7
            ''' <summary>
            ''' An alias that shares the value 7 with Error, so the two compare equal and either
            ''' name may come back from ToString.
            ''' </summary>
            ExceptionCreatingReport = [Error]
            Deleted = 9
            Hidden = 256
        End Enum

        Public Enum CachedReportType
            Export = 1
            XSLT = 2
            XSLTExport = 3
            Zip = 4
            AcknowledgementReport = 5
        End Enum

        Public Property CachedReportID As Long
        Public Property ReportFile As String
        Public Property Parameters As String
        Public Property ParameterHash As Integer
        Public Property OutputFile As String
        Public Property GeneratedOn As Date
        Public Property CountUsed As Integer
        Public Property Title As String
        Public Property ReportType As CachedReportType
        Public Property UserID As Long
        Public Property UserName As String
        Public Property ReportStatus As CachedReportStatus
        ''' <summary>
        ''' Starts at Long.MinValue, the same value the record constructor passes to ReadField, and
        ''' IsDownloaded treats it, like 0 or any negative value, as never downloaded.
        ''' </summary>
        Public Property LastDownloadUserID As Long = Long.MinValue
        Public Property LastDownloadUserName As String
        Public Property LastDownloadDate As Date
        Public Property ProcessID As Guid
        Public Property StableDate As Date
        Public Property DownloadFileName As String
        Public Property XsltQueueExportId As Long?
        Public Property XsltManagerId As Long?
        Public Property ProviderType As ProviderType
        Public Property ReportErrorMessage As Exception

        ''' <summary>
        ''' The importType argument is stored in XsltManagerId. ReportErrorMessage is not among the
        ''' arguments, so it stays Nothing.
        ''' </summary>
        Public Sub New(ByVal cachedReportId As Long, ByVal reportFile As String, ByVal parameters As String, ByVal parameterHash As Integer,
                       ByVal outputFile As String, ByVal generatedOn As Date, ByVal countUsed As Integer, ByVal title As String,
                       ByVal reportType As CachedReportType, ByVal userID As Long, ByVal userName As String,
                       ByVal reportStatus As CachedReportStatus, ByVal lastDownloadUserID As Long, ByVal lastDownloadUserName As String,
                       ByVal lastDownloadDate As Date, ByVal processID As Guid, ByVal stableDate As Date, ByVal downloadFileName As String,
                       ByVal xsltQueueExportId As Long?, ByVal importType As Long?, ByVal providerType As ProviderType)
            Me.CachedReportID = cachedReportId
            Me.ReportFile = reportFile
            Me.Parameters = parameters
            Me.ParameterHash = parameterHash
            Me.OutputFile = outputFile
            Me.GeneratedOn = generatedOn
            Me.CountUsed = countUsed
            Me.Title = title
            Me.ReportType = reportType
            Me.UserID = userID
            Me.UserName = userName
            Me.ReportStatus = reportStatus
            Me.LastDownloadUserID = lastDownloadUserID
            Me.LastDownloadUserName = lastDownloadUserName
            Me.LastDownloadDate = lastDownloadDate
            Me.ProcessID = processID
            Me.StableDate = stableDate
            Me.DownloadFileName = downloadFileName
            Me.XsltQueueExportId = xsltQueueExportId
            Me.XsltManagerId = importType
            Me.ProviderType = providerType
        End Sub

        ''' <summary>
        ''' Copies the source's property values through the full constructor, so the copy leaves
        ''' ReportErrorMessage Nothing even when the source has one; strings and the Guid are shared
        ''' values, not deep copies.
        ''' </summary>
        Public Sub New(ByVal source As CachedReport)
            Me.New(source.CachedReportID, source.ReportFile, source.Parameters, source.ParameterHash, source.OutputFile,
                   source.GeneratedOn, source.CountUsed, source.Title, source.ReportType, source.UserID, source.UserName,
                   source.ReportStatus, source.LastDownloadUserID, source.LastDownloadUserName, source.LastDownloadDate,
                   source.ProcessID, source.StableDate, source.DownloadFileName, source.XsltQueueExportId, source.XsltManagerId,
                   source.ProviderType)
        End Sub

        ''' <summary>
        ''' Reads each property by column name; XsltQueueExportId comes from the column
        ''' QueueExportId, and ReportErrorMessage is not read.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            CachedReportID = ReadField(record, "CachedReportID")
            ReportFile = ReadField(record, "ReportFile")
            Parameters = ReadField(record, "Parameters")
            ParameterHash = ReadField(record, "ParameterHash")
            OutputFile = ReadField(record, "OutputFile")
            GeneratedOn = ReadField(record, "GeneratedOn")
            CountUsed = ReadField(record, "CountUsed")
            Title = ReadField(record, "Title")
            ReportType = ReadField(record, "ReportType")
            UserID = ReadField(record, "UserID")
            UserName = ReadField(record, "UserName")
            ReportStatus = ReadField(record, "ReportStatus")
            LastDownloadUserID = ReadField(record, "LastDownloadUserID", Long.MinValue)
            LastDownloadUserName = ReadField(record, "LastDownloadUserName")
            LastDownloadDate = ReadField(record, "LastDownloadDate")
            ProcessID = ReadField(record, "ProcessID")
            StableDate = ReadField(record, "StableDate")
            DownloadFileName = ReadField(record, "DownloadFileName")
            XsltQueueExportId = ReadField(record, "QueueExportId")
            XsltManagerId = ReadField(record, "XsltManagerId")
            ProviderType = ReadField(record, "ProviderType")
        End Sub

        ''' <summary>The status, with the Hidden bit when hide is set.</summary>
        Public Shared Function CombineStatus(ByVal status As CachedReportStatus, ByVal hide As Boolean) As CachedReportStatus
            ' Only ever adds the bit: CombineStatus(Ready, True) gives 260, but CombineStatus(260,
            ' False) returns 260 unchanged, so a status that is already hidden stays hidden.
            Return If(hide, status Or CachedReportStatus.Hidden, status)
        End Function

        ''' <summary>
        ''' Masks off the Hidden bit so status tests ignore visibility, e.g. 260 And Not 256 = 4,
        ''' which is Ready.
        ''' </summary>
        Private ReadOnly Property BaseStatus As CachedReportStatus
            Get
                Return ReportStatus And Not CachedReportStatus.Hidden
            End Get
        End Property

        ''' <summary>
        ''' Tests only the 256 bit, so the base status is ignored; both 4 and 260 are ready, and
        ''' only 260 is hidden.
        ''' </summary>
        Public ReadOnly Property IsHidden As Boolean
            Get
                Return (ReportStatus And CachedReportStatus.Hidden) = CachedReportStatus.Hidden
            End Get
        End Property

        ''' <summary>Not produced yet: waiting to be created now or in the queue.</summary>
        Public ReadOnly Property IsPending As Boolean
            Get
                ' Processing (3) counts as neither pending nor ready, and NotFound, Error, Deleted
                ' and any unnamed value are likewise neither.
                Return BaseStatus = CachedReportStatus.Pending OrElse BaseStatus = CachedReportStatus.Queued
            End Get
        End Property

        Public ReadOnly Property IsReady As Boolean
            Get
                Return BaseStatus = CachedReportStatus.Ready OrElse BaseStatus = CachedReportStatus.Completed
            End Get
        End Property

        ''' <summary>
        ''' Any positive ID counts as downloaded; the Long.MinValue default and 0 both count as not
        ''' downloaded.
        ''' </summary>
        Public ReadOnly Property IsDownloaded As Boolean
            Get
                Return LastDownloadUserID > 0
            End Get
        End Property

        ''' <summary>True once the report is older than the given minutes; zero or less never expires.</summary>
        Public Function HasExpired(ByVal expiresAfterMinutes As Integer) As Boolean
            ' GeneratedOn is compared with Date.UtcNow, so it must hold a UTC time. With 60
            ' minutes and GeneratedOn at 10:00, the report has expired at 10:01 past the hour but
            ' not at exactly 11:00, because the test is strictly less than. A value of 0 or less
            ' short-circuits to False before AddMinutes runs.
            Return expiresAfterMinutes > 0 AndAlso GeneratedOn.AddMinutes(expiresAfterMinutes) < Date.UtcNow
        End Function

    End Class

End Namespace
