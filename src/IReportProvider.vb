Imports Brinofen.BusinessObjects
Imports System.Collections.Generic

''' <summary>
''' Report producer contract. Outcomes reach the caller through the ReportReady or ReportError
''' events, since ProduceReport returns nothing.
''' </summary>
Public Interface IReportProvider

#Region " Events "

    'raised when the report is ready for display.  Containing page picks it up and uses it to build contorols
    Event ReportReady As EventHandler(Of ReportReadyEventArgs)

    'raised if the report could not be loaded.  Containing page picks it up and displays the error control
    Event ReportError As EventHandler(Of ReportErrorEventArgs)

#End Region

#Region " Properties "

    ReadOnly Property SavedFileExtension() As String

    Property ExtraInfo() As String

    'path and filename of the XML file that contains the relavent data
    Property ReportFile() As String

    'title to display at the top of the report - if left blank, this is not displayed on the report
    Property Title() As String

    'name of the files in the zip file
    Property DownloadFileName() As String

    'Stable Date to identify the specific report
    Property StableDateUtc() As DateTime

    'Number of minutes for which the report cache is valid i.e. After x Minutes the report cache will be Removed
    Property ExpiresAfterMinutes() As Integer

    Property IncludeInCombiner() As Boolean

    ' EntityID of the report
    Property EntityID() As Long?

    ''' <summary>
    ''' List form alongside the nullable single EntityID.
    ''' </summary>
    Property EntityIDs As List(Of Long)

    ReadOnly Property ReportType() As CachedReport.CachedReportType

    Property CachedReport() As CachedReport

    Property DownloadZipFileName() As String

    Property IsNotEmptyExport() As Boolean

#End Region

#Region " Methods "

    'be used to kick off the producing of the report.  Raises the relevant events.
    Sub ProduceReport(ByVal fileName As String, ByVal parameters As String)

    'be used to kick off the producing of the report.  Raises the relevant events.
    Sub ProduceReport()

    'be used to push a copy of the saved report to another server - the Archiver for example.
    Sub ArchiveReport(ByVal sourceFolderName As String)

    'do any cleanup.  Containing page knows when to call it.
    Sub DisposeReport()

    'use to wrap the report data in a CachedReport object
    'and display to the viewer
    Sub RaiseReportReadyEvent(ByVal report As CachedReport)

    ' push the report for display in screen, emailed, or saved format
    Sub RaiseReportErrorEvent(ByVal report As CachedReport)

    'use for logging.  Convert all values to string that we need to know about to reproduce the report
    Function SerialiseParameters() As String

    Function ExportReport(ByVal format As String, ByVal userName As String, ByVal streamToBrowser As Boolean, ByVal useCache As Boolean) As String

    Function CreateReportByteArray(ByVal format As String) As Byte()

#End Region

#Region "Browser properties"

    ReadOnly Property ReportViewerUrl() As String

    ReadOnly Property [Class]() As String

#End Region

    ''' <summary>
    ''' Nullable, so Nothing means no XSLT manager ID is set.
    ''' </summary>
    Property XsltManagerId As Long?

    ''' <summary>
    ''' Read-only. Tells callers which ProviderType, such as Combined or Compressed, the
    ''' implementation is.
    ''' </summary>
    ReadOnly Property ProviderType As ProviderType

End Interface
