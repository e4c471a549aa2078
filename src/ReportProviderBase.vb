Imports Brinofen.BusinessObjects

''' <summary>
''' Holds the settings and events shared by all report providers. Subclasses produce the report
''' itself.
''' </summary>
<Serializable()>
Public MustInherit Class ReportProviderBase
	Implements IReportProvider

#Region "Properties, Variables and Events"
	Private _title As String
	''' <summary>
	''' Expanded report name. Qryreportlibrary.reportname.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	Public Overridable Property Title() As String Implements IReportProvider.Title
		Get
			Return _title
		End Get
		Set(ByVal value As String)
			_title = value
		End Set
	End Property

	Private _downloadFilename As String

	Public Overridable Property DownloadFileName() As String Implements IReportProvider.DownloadFileName
		Get
			' Falls back to Title when no download name is set or it is empty.
			Return IIf(String.IsNullOrEmpty(_downloadFilename), _title, _downloadFilename)
		End Get
		Set(ByVal value As String)
			_downloadFilename = value
		End Set
	End Property

	''' <summary>
	''' The default expiry is 720 minutes, which is 12 hours.
	''' </summary>
	Private _expiresAfterMinutes As Integer = 720
	Public Overridable Property ExpiresAfterMinutes() As Integer Implements IReportProvider.ExpiresAfterMinutes
		Get
			Return _expiresAfterMinutes
		End Get
		Set(ByVal value As Integer)
			_expiresAfterMinutes = value
		End Set
	End Property

	''' <summary>
	''' Defaults to the exact UTC time the instance is created. No rounding to midnight happens
	''' here, so callers must set the stable date.
	''' </summary>
	Private _stableDateUtc As Date = System.DateTime.UtcNow
	''' <summary>
	''' Property stores the date time from which report data is dervived. 
	''' A stable date should be set to derive the date time of the report. 
	''' Derives from the date time of the property set as of last midnight.
	''' For eg, if a report is drawing data as of today, this property will 
	''' set to be yesterday. Conversely if a report draws data of a previous 
	''' fiscal week, the this property will be the last day of the fiscal week.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	Public Overridable Property StableDateUtc() As Date Implements IReportProvider.StableDateUtc
		Get
			Return _stableDateUtc
		End Get
		Set(ByVal value As Date)
			_stableDateUtc = value
		End Set
	End Property

	''' <summary>
	''' Stays Nothing until set. ReportCreator reads it without checking.
	''' </summary>
	Private _cachedreport As CachedReport = Nothing


	''' <summary>
	''' Business object reflecting the record of the report in the reporting server and holds format information.
	''' </summary>
	Public Property CachedReport() As CachedReport Implements IReportProvider.CachedReport
		Get
			Return _cachedreport
		End Get
		Set(ByVal value As CachedReport)
			_cachedreport = value
		End Set
	End Property

	''' <summary>
	''' Providers are included in combined output unless this is cleared.
	''' </summary>
	Private _includeInCombiner As Boolean = True

	Public Overridable Property IncludeInCombiner() As Boolean Implements IReportProvider.IncludeInCombiner
		Get
			Return _includeInCombiner
		End Get
		Set(ByVal value As Boolean)
			_includeInCombiner = value
		End Set
	End Property

	Public Event ReportReady As EventHandler(Of ReportReadyEventArgs) Implements IReportProvider.ReportReady

	Public Sub RaiseReportReadyEvent(ByVal report As CachedReport) Implements IReportProvider.RaiseReportReadyEvent
		' This runs the handlers on the calling thread, and does nothing when none are attached.
		RaiseEvent ReportReady(Me, New ReportReadyEventArgs(report))
	End Sub

	Public Event ReportError As EventHandler(Of ReportErrorEventArgs) Implements IReportProvider.ReportError

	Public Sub RaiseReportErrorEvent(ByVal report As CachedReport) Implements IReportProvider.RaiseReportErrorEvent
		RaiseEvent ReportError(Me, New ReportErrorEventArgs(report))
	End Sub

	Private _entityID As Long?
	''' <summary> Used mostly by websites to display nice titles for reports and order appropriately. </summary>
	Public Overridable Property EntityID() As Long? Implements IReportProvider.EntityID
		Get
			Return _entityID
		End Get
		Set(ByVal value As Long?)
			_entityID = value
		End Set
	End Property

	Private _entityIds As List(Of Long)
	''' <summary> Used by batch reports and combiners.  The list is the actual list passed in.
	''' EntityID may contain a value (not null) if the list contains one item. </summary>
	Public Overridable Property EntityIDs() As List(Of Long) Implements IReportProvider.EntityIDs
		Get
			Return _entityIds
		End Get
		Set(ByVal value As List(Of Long))
			_entityIds = value
		End Set
	End Property

	Public MustOverride ReadOnly Property ReportType() As CachedReport.CachedReportType _
	Implements IReportProvider.ReportType

	''' <summary>
	''' Defaults to an empty string, not Nothing.
	''' </summary>
	Private _extraInfo As String = String.Empty
	Public Overridable Property ExtraInfo() As String Implements IReportProvider.ExtraInfo
		Get
			Return _extraInfo
		End Get
		Set(ByVal value As String)
			_extraInfo = value
		End Set
	End Property

	''' <summary> Returns the class name of the report provider. </summary>
	Public ReadOnly Property [Class]() As String Implements IReportProvider.Class
		Get
			' Keeps the first two parts of the assembly-qualified name, the type name and the
			' assembly name, and drops version, culture and key. For example, "Ns.R, Asm,
			' Version=..." becomes "Ns.R, Asm". This assumes the type name itself contains no
			' comma.
			Dim names() As String = Me.GetType().AssemblyQualifiedName.Split(","c)
			Return String.Format("{0}, {1}", names(0), names(1))
		End Get
	End Property

	''' <summary>
	''' Returns the file extension for the file saved to disk.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>
	''' This is different than the DownloadFileName file extension.
	''' RDLs are saved as XLS but are downloaded as RDL.</remarks>
	Public MustOverride ReadOnly Property SavedFileExtension() As String _
	Implements IReportProvider.SavedFileExtension

	Protected Sub New()
		MyBase.New()
	End Sub

#End Region

	''' <summary> Must be implemented by derived classes. Creates the report and saves to disk. </summary>
	Public MustOverride Sub ProduceReport() _
	Implements IReportProvider.ProduceReport

	Public MustOverride Sub ProduceReport(ByVal fileName As String, ByVal parameters As String) _
	Implements IReportProvider.ProduceReport

	Public MustOverride Function SerialiseParameters() As String _
	Implements IReportProvider.SerialiseParameters

	Private _zipFileName As String = String.Empty
	Public Overridable Property DownloadZipFileName() As String Implements IReportProvider.DownloadZipFileName
		Get
			Return _zipFileName
		End Get
		Set(ByVal value As String)
			_zipFileName = value
		End Set
	End Property

	''' <summary>
	''' When this is False, ReportCreator raises no ready event for the report.
	''' </summary>
	Private _isNotEmptyExport As Boolean = True
	Public Overridable Property IsNotEmptyExport() As Boolean Implements IReportProvider.IsNotEmptyExport
		Get
			Return _isNotEmptyExport
		End Get
		Set(ByVal value As Boolean)
			_isNotEmptyExport = value
		End Set
	End Property

	''' <summary>
	''' These defaults return an empty string and Nothing. Providers that export must override them.
	''' </summary>
	Public Overridable Function ExportReport(format As String, userName As String, streamToBrowser As Boolean, useCache As Boolean) As String Implements IReportProvider.ExportReport
		Return String.Empty
	End Function

	Public Overridable Function CreateReportByteArray(format As String) As Byte() Implements IReportProvider.CreateReportByteArray
		Return Nothing
	End Function

	Public Overridable Sub ArchiveReport(ByVal sourceFolderName As String) Implements IReportProvider.ArchiveReport
		'Nothing when using a centralized Report Server
	End Sub

	Public Overridable Sub DisposeReport() Implements IReportProvider.DisposeReport
		'Nothing when using a centralized Report Server
	End Sub

	''' <summary>Virtual string property to hold a report file path. In this class it does nothing</summary>
	Public MustOverride Property ReportFile() As String Implements IReportProvider.ReportFile

	''' <summary>
	''' Throws unless a subclass overrides it.
	''' </summary>
	Public Overridable ReadOnly Property ReportViewerUrl() As String Implements IReportProvider.ReportViewerUrl
		Get
			Throw New NotImplementedException(String.Format("No report viewer for {0}", ReportType))
		End Get
	End Property

	Private _XsltManagerId As Long?
	Public Property XsltManagerId() As Long? Implements IReportProvider.XsltManagerId
		Get
			Return _XsltManagerId
		End Get
		Set(ByVal value As Long?)
			_XsltManagerId = value
		End Set
	End Property

	Public Overridable ReadOnly Property ProviderType() As ProviderType Implements IReportProvider.ProviderType
		Get
			Return Brinofen.Services.ProviderType.Base
		End Get
	End Property
End Class
