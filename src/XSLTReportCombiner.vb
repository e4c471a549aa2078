' Combines the output files of several report providers into one download file, choosing one of
' two ways per XSLT manager. When the manager has a concatenation header string, that header is
' written and each provider file is appended as it is. Otherwise the provider XML loses its
' declarations and Root wrappers, is joined, and is transformed by the XSLT service with a
' generated header. The constructor arguments fix the manager, store number, end date and whether
' the result covers all entities.
Imports System.IO
Imports System.Text.RegularExpressions
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Public Class XSLTReportCombiner
    Inherits ReportCombinerBase

    Private _storeNumber As String
    Private _xsltManagerID As Long
    Private _showHeaderIfEmpty As Boolean
    Private _reportFile As String
    Private _exportEndDate As DateTime
    Private _forAllEntities As Boolean

    Public Overrides ReadOnly Property ProviderType As ProviderType
        Get
            ' Only the second constructor can set the flag; the first leaves it False, giving
            ' Combined.
            If _forAllEntities Then
                Return Services.ProviderType.CombinedForAllEntities
            Else
                Return Services.ProviderType.Combined
            End If
        End Get
    End Property

    Public Sub New(storeNumber As String, downloadFileName As String, xsltManagerID As Long, title As String, ByVal exportEndDate As DateTime)
        _storeNumber = storeNumber
        _xsltManagerID = xsltManagerID
        ' The manager ID as text is the default ReportFile until a caller sets the property.
        _reportFile = _xsltManagerID.ToString
        _exportEndDate = exportEndDate
        MyBase.Title = title
        MyBase.DownloadFileName = downloadFileName
        MyBase.ExpiresAfterMinutes = 0
        MyBase.StableDateUtc = RENVATEC.Utilities.MxConstants.SQL_MAXDATETIME
    End Sub


    Public Sub New(ByVal storeNumber As String, ByVal downloadFileName As String, ByVal xsltManagerID As Long, ByVal title As String,
                   ByVal exportEndDate As Date, ByVal reportProviderList As List(Of IReportProvider), ByVal showHeaderIfEmpty As Boolean, forAllEntities As Boolean)
        Me.New(storeNumber, downloadFileName, xsltManagerID, title, exportEndDate)
        MyBase.ReportProviders = reportProviderList
        _showHeaderIfEmpty = showHeaderIfEmpty
        _forAllEntities = forAllEntities
    End Sub

    ''' <summary>
    ''' This overload produces nothing; output comes only from the fileName overload.
    ''' </summary>
    Public Overrides Sub ProduceReport()
    End Sub

    Private Sub ProduceReportWithTransform(ByVal fileName As String, ByVal parameters As String)
        Dim xml As String
        Using tempXmlString As New StringWriter()
            For Each fileKey As String In OutputFiles.Keys()
                Using reader As New StreamReader(fileKey)
                    xml = reader.ReadToEnd()
                    ' Removes XML declarations so the combined document does not carry one per
                    ' provider file; without Singleline the match stays within one line.
                    xml = Regex.Replace(xml, "<\?xml.*\?>", "", RegexOptions.IgnoreCase)
                    ' The lookahead stops longer names from matching, so "<Root id='1'>" is
                    ' removed but "<RootItem>" stays; the final dot consumes the closing '>'.
                    xml = Regex.Replace(xml, "<Root(?![\w.:-])[^>]*.", "", RegexOptions.IgnoreCase) 'remove the old root element
                    xml = Regex.Replace(xml, "</Root>", "", RegexOptions.IgnoreCase)
                    tempXmlString.Write(xml)
                End Using
            Next

            Using concateHeaderString As StringWriter = XSLTService.GetConcatenationHeader(MyBase.EntityID, _storeNumber, _exportEndDate, _xsltManagerID)
                'Use Xslt Manager to generate final xml
                Dim result As System.IO.MemoryStream = Nothing
                ' With no provider content and showHeaderIfEmpty False, no transform runs and
                ' Nothing is passed to WriteStreamToFile.
                If tempXmlString.GetStringBuilder.Length > 0 OrElse _showHeaderIfEmpty Then
                    result = XSLTService.GenerateXSLT(CInt(_xsltManagerID), tempXmlString, concateHeaderString)
                End If
                XSLTService.WriteStreamToFile(fileName, result)
            End Using
        End Using
    End Sub

    Private Sub ProduceReportWithoutTransform(ByVal fileName As String, ByVal concateHeaderString As String)
        ' Opening the StreamWriter replaces any existing file, so the header always comes first
        ' and the provider files follow in key order.
        Using newXMLFile As New StreamWriter(fileName)
            newXMLFile.Write(concateHeaderString)
        End Using
        For Each fileKey As String In OutputFiles.Keys
            Dim xml As String = File.ReadAllText(fileKey)
            File.AppendAllText(fileName, xml)
        Next
    End Sub


    Public Overrides Sub ProduceReport(ByVal fileName As String, ByVal parameters As String)
        Dim concateHeaderString = XSLTService.GetConcatenationHeaderString(_xsltManagerID)
        If (Not String.IsNullOrEmpty(concateHeaderString)) Then
            ProduceReportWithoutTransform(fileName, concateHeaderString)
        Else
            ProduceReportWithTransform(fileName, parameters)
        End If
    End Sub

    Public Overrides Property ReportFile As String
        Get
            Return _reportFile
        End Get
        Set(ByVal value As String)
            _reportFile = value
        End Set
    End Property

    Public Overrides ReadOnly Property ReportType As CachedReport.CachedReportType
        Get
            Return CachedReport.CachedReportType.XSLT
        End Get
    End Property

    Public Overrides ReadOnly Property SavedFileExtension As String
        Get
            ' E.g. "report.csv" gives "csv", and a name without an extension gives an empty
            ' string.
            Return System.IO.Path.GetExtension(Me.DownloadFileName).Replace(".", "")
        End Get
    End Property
End Class
