' Builds an acknowledgement report that decides, from the other report providers' outcomes,
' whether it belongs in the combined output. The constructor resolves the download file name
' through XSLTService, uses it as the title, and keeps the provider list and acknowledgement kind.
' ProduceReport(fileName, parameters) reads each other provider's CachedReport status, so it must
' run after those statuses are set.
Imports Brinofen.BusinessObjects
Imports System.Text
Imports RENVATEC.Utilities.XmlUtilities
Imports RENVATEC.Utilities.MxConstants
Imports Brinofen.BusinessObjects.CachedReport
Imports System.IO

Public Class AcknowledgementReportProvider
	Inherits ReportProviderBase

	''' <summary>
	''' Providers whose cached report status decides whether this acknowledgement is included; the
	''' list may contain this instance.
	''' </summary>
	Private _providers As List(Of IReportProvider)
	Private _type As AcknowledgementType

	Public Sub New(ByVal storeNumber As String, entityID As Long?, ByVal fileName As String, ByVal fileDate As Date, ByVal reportProviders As List(Of IReportProvider), acknowledgementType As AcknowledgementType)
		MyBase.New()
		Me.EntityID = entityID
		DownloadFileName = XSLTService.ResolveFileName(fileName, storeNumber, Me.EntityID, fileDate, Nothing)
		Me.Title = DownloadFileName

		_providers = reportProviders

		Me._type = acknowledgementType
		Me.ExpiresAfterMinutes = 0
		Me.StableDateUtc = SQL_MAXDATETIME
	End Sub

	Public Enum AcknowledgementType
		SuccessFile = 1
		ErrorFile = 2
	End Enum

	Public Overrides Sub ProduceReport()

	End Sub

	Public Overrides Sub ProduceReport(fileName As String, parameters As String)
		Dim errorsRequired As Boolean = False
		Dim successRequired As Boolean = False

		For Each exportProvider In _providers
			' Skips this provider itself, then treats an exception status as needing the error
			' file and every other status as success, so one failed and one successful provider
			' set both flags to True.
			If Not exportProvider.Equals(Me) Then
				If exportProvider.CachedReport.ReportStatus = CachedReportStatus.ExceptionCreatingReport Then
					errorsRequired = True
				Else
					successRequired = True
				End If
			End If
		Next

		Select Case _type
			Case AcknowledgementType.SuccessFile
				Me.IncludeInCombiner = successRequired
			Case AcknowledgementType.ErrorFile
				Me.IncludeInCombiner = errorsRequired
		End Select

		' The only content written is the title, which is the resolved download file name.
		File.WriteAllText(fileName, Me.Title)
	End Sub

	Public Overrides Property ReportFile As String
		Get
			Return "Acknowledgement File"
		End Get
		Set(value As String)

		End Set
	End Property

	Public Overrides ReadOnly Property ReportType As Brinofen.BusinessObjects.CachedReport.CachedReportType
		Get
			Return CachedReportType.AcknowledgementReport
		End Get
	End Property

	Public Overrides ReadOnly Property SavedFileExtension As String
		Get
			' For a download name ending in ".csv", GetExtension gives ".csv" and stripping the
			' dot leaves "csv".
			Return Path.GetExtension(DownloadFileName).Replace(".", "")
		End Get
	End Property

	Public Overrides Function SerialiseParameters() As String
		Dim sb As New StringBuilder
		sb.Append("<Parameters>")
		sb.AppendFormat("<Parameter name=""Title"" value=""{0}""/>", XMLEncode(Me.Title))
		sb.AppendFormat("<Parameter name=""AcknowledgementType"" value=""{0}""/>", _type)
		sb.AppendFormat("<Parameter name=""DownloadFile"" value=""{0}""/>", XMLEncode(DownloadFileName))
		sb.AppendFormat("<Parameter name=""TimeStamp"" value=""{0}""/>", Date.UtcNow)
		sb.Append("</Parameters>")
		Return sb.ToString
	End Function
End Class
