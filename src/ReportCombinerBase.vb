' Builds one combined report out of a list of child report providers. The child list is held once
' and exposed three ways: as a live list, as an XML-friendly serialised list, and as a list
' flattened by one level. The combined EntityID, the parameter string and the archive step all
' come from that child list and DownloadFileName. OutputFiles is set from outside through its
' property.
Imports Brinofen.BusinessObjects

''' <summary>
''' This abstract class combines reports into one file.  The combine mechanism is performed by the deriving
''' classes.
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public MustInherit Class ReportCombinerBase
	Inherits ReportProviderBase
	Implements IReportCombiner

	''' <summary>
	''' Backing list shared by ReportProviders and SerialisedReportProviders, so setting either one
	''' replaces it.
	''' </summary>
	Private _providers As List(Of IReportProvider)
	''' <summary>
	''' Filled by the report creator with one entry per output file: the key is the file path on
	''' disk and the value is the name used for download.
	''' </summary>
	Private _outputFiles As SerializableDictionary(Of String, String)

	''' <summary>
	''' Dictionary of output files.  Key (string) is the combined output file name (for download to user).  
	''' Value (string) is the list of individual output files to be combined separated by '|'.
	''' </summary>
	''' <remarks></remarks>
	Public Overridable Property OutputFiles() As SerializableDictionary(Of String, String) Implements IReportCombiner.OutputFiles
		Get
			Return _outputFiles
		End Get
		Set(ByVal value As SerializableDictionary(Of String, String))
			_outputFiles = value
		End Set
	End Property

	''' <summary>
	''' Needed because ReportProviders is XmlIgnore'd. XmlSerializer cannot handle an
	''' interface-typed list, so each child is serialised on its own with its concrete type and
	''' stored beside its Class name.
	''' </summary>
	Public Property SerialisedReportProviders() As BusinessObjects.Reporting.SerialisedReportProviderList
		Get
			' Nothing round-trips: a missing list gives Nothing here, and the setter turns Nothing
			' back into a missing list.
			If _providers Is Nothing Then 
				Return Nothing
			End If
			Dim serialisedReportProviderList As New BusinessObjects.Reporting.SerialisedReportProviderList

			For Each reportProvider As IReportProvider In _providers
				Dim rpSerializer As New System.Xml.Serialization.XmlSerializer(
					reportProvider.GetType())
				Using writer As New System.IO.StringWriter()
					rpSerializer.Serialize(writer, reportProvider)
					serialisedReportProviderList.Add(
						New BusinessObjects.Reporting.SerialisedReportProvider(
							reportProvider.Class,
							writer.ToString()))
				End Using
			Next

			Return serialisedReportProviderList
		End Get
		Set(ByVal value As BusinessObjects.Reporting.SerialisedReportProviderList)
			If value Is Nothing Then
				_providers = Nothing
				Return
			End If

			_providers = New List(Of IReportProvider)

			For Each serialisedReportProvider As BusinessObjects.Reporting.SerialisedReportProvider In value
				' Type.GetType needs the type name together with its assembly, which is what Class
				' supplies. Each entry becomes a new provider instance in a fresh list.
				Dim reportProviderSerializer As New System.Xml.Serialization.XmlSerializer(
					System.Type.GetType(serialisedReportProvider.Class))
				Using reader As New System.IO.StringReader(serialisedReportProvider.SerialisedData)
					_providers.Add(
						CType(reportProviderSerializer.Deserialize(reader), IReportProvider))
				End Using
			Next
		End Set
	End Property

	<System.Xml.Serialization.XmlIgnore> _
	Public Property ReportProviders() As List(Of IReportProvider) Implements IReportCombiner.ReportProviders
		Get
			Return _providers
		End Get
		Set(ByVal value As List(Of IReportProvider))
			_providers = value
		End Set
	End Property

	<System.Xml.Serialization.XmlIgnore> _
	Public ReadOnly Property AllReportProviders() As List(Of IReportProvider) Implements IReportCombiner.AllReportProviders
		Get
			Dim iReportProviders As New List(Of IReportProvider)()
			' Flattens one level only. A child combiner's own providers are added before the
			' combiner itself, but a combiner nested inside that child is added without its
			' children.
			For Each iReportProvider As IReportProvider In ReportProviders
				If TypeOf iReportProvider Is IReportCombiner Then
					iReportProviders.AddRange(CType(iReportProvider, IReportCombiner).ReportProviders)
				End If

				iReportProviders.Add(iReportProvider)
			Next

			Return iReportProviders
		End Get
	End Property

	''' <summary> Make sure all entity IDs match. </summary>
	Public Overrides Property EntityID() As Long? Implements IReportProvider.EntityID
		Get
			' Has a value only when every child has one and all are equal. For example, children 7
			' and 7 give 7, while 7 and 9, or 7 and Nothing, give Nothing, and no children also
			' give Nothing. The setter ignores its input.
			Dim entityResult As Long? = Nothing
			For Each report As IReportProvider In _providers
				If Not report.EntityID.HasValue Then
					Return Nothing
				End If

				If Not entityResult.HasValue Then
					entityResult = report.EntityID.Value
				Else
					If Not entityResult.Value = report.EntityID.Value Then
						Return Nothing	
					End If
				End If
			Next

			Return entityResult
		End Get
		Set(ByVal value As Long?)
		End Set
	End Property

	Public Overrides Sub ArchiveReport(ByVal sourceFolderName As String)
		Dim fileToArchive As String = System.IO.Path.Combine(sourceFolderName, DownloadFileName)

		Dim actualArchivedFile As String = RENVATEC.Utilities.RENVATECUtils.ManageFiles.ArchiveFile(fileToArchive, RENVATEC.Utilities.RENVATECUtils.ManageFiles.ArchiveFolderStyle.YearMonthDayFolder, RENVATEC.Utilities.RENVATECUtils.ManageFiles.ArchiveFileNameStyle.FileName, "Archive")
		' An empty path returned from ArchiveFile counts as failure and becomes a
		' FileNotFoundException.
		If String.IsNullOrEmpty(actualArchivedFile) Then 
			Throw New System.IO.FileNotFoundException(String.Format("{0} was not archived.", fileToArchive))
		End If
	End Sub

	Public Overrides Function SerialiseParameters() As String Implements IReportProvider.SerialiseParameters
		Dim parameters As New System.Text.StringBuilder("<AllParameters>")

		' Written only when all children agree, so the root carries the entity once.
		If EntityID IsNot Nothing Then
			parameters.AppendFormat("<Parameter name=""EntityID"" value=""{0}""/>", EntityID.Value)
		End If

		' Each child's parameter string is appended verbatim inside the wrapper element.
		For Each reportProvider As IReportProvider In ReportProviders
			parameters.Append(reportProvider.SerialiseParameters())
		Next

		' Without children the result would be an empty wrapper. The marker adds the download name
		' and the UTC request day as eight digits (yyyyMMdd), so the string differs per name and
		' per day.
		If ReportProviders.Count = 0 Then
			Dim noCombined As New System.Xml.Linq.XElement("NoReportsToCombine")
			noCombined.SetAttributeValue("downloadFileName", DownloadFileName)
			noCombined.SetAttributeValue("requestDate", String.Format("{0:yyyyMMdd}", Date.UtcNow))
			parameters.Append(noCombined.ToString())
		End If

		parameters.AppendFormat("</AllParameters>")
		Return parameters.ToString()

	End Function


End Class
