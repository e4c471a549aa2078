' Builds XSLT-transformed export files for a report. The constructors resolve the download name
' from the manager's FileName pattern. ProduceReport then gets data from the manager's stored
' procedure or from a service method found by reflection, passes it to XSLTService.GenerateXSLT
' and writes the resulting stream. List results can become several files, either one per
' XmlDocument or chunks of LimitPerFile items. These files go into a subfolder named after the
' target file and are zipped. The manager must be assigned, through a constructor or the
' XSLTManager property, before ProduceReport or SerialiseParameters runs.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports System.Reflection
Imports RENVATEC.Utilities
Imports System.IO
Imports System.Text
Imports System.Xml

<Serializable()>
Public Class XSLTReportProvider
    Inherits ReportProviderBase

    Private _fileDate As DateTime
    Private _xsltManager As XSLTManager
    ''' <summary>
    ''' Typed parameters keyed by ParameterType feed stored-procedure parameters, file-name
    ''' resolution and SerialiseParameters.
    ''' </summary>
    Private _xsltParameters As Dictionary(Of ParameterType, Object)
    ''' <summary>
    ''' String-keyed parameters go only to service methods, through RunServiceMethod.
    ''' </summary>
    Private _rawParameters As Dictionary(Of String, Object)
    Private _reportFile As String

    Property FileDate() As DateTime
        Get
            Return _fileDate
        End Get

        Set(ByVal value As DateTime)
            _fileDate = value
        End Set
    End Property

    Property XSLTManager() As XSLTManager
        Get
            Return _xsltManager
        End Get
        Set(ByVal value As XSLTManager)
            _xsltManager = value
            ' Assigning a manager overwrites any ReportFile value set earlier with the manager's
            ' Name.
            _reportFile = _xsltManager.Name
        End Set
    End Property

    Public Overrides ReadOnly Property ProviderType As ProviderType
        Get
            Return ProviderType.XsltReport
        End Get
    End Property

    Public Sub New()
        'no op for factory instantiation
    End Sub

    ''' <summary>
    ''' _xsltParameters is stored before initialisation because InitializeXSLTReportProvider passes
    ''' it to ResolveFileName. Raw parameters are then derived from the typed ones only when the
    ''' manager names a service method or a stored procedure.
    ''' </summary>
    Public Sub New(ByVal storeNumber As String, ByVal entityID As Long, ByVal fileDate As Date, ByVal xsltManager As XSLTManager, ByVal xsltParameters As Dictionary(Of ParameterType, Object))
        _xsltParameters = xsltParameters

        InitializeXSLTReportProvider(storeNumber, entityID, fileDate, xsltManager)

        If Not IsSourceServiceMethod() Then
            _rawParameters = XSLTService.GetRawParameters(_xsltManager.XSLTManagerID, _xsltParameters)
        End If
    End Sub

    Private Function IsSourceServiceMethod() As Boolean
        ' True only when the manager names neither a service method nor a stored procedure. It
        ' reads through the property, so the manager must already be set.
        Return String.IsNullOrEmpty(XSLTManager.ServiceMethod) AndAlso String.IsNullOrEmpty(XSLTManager.StoredProcedure)
    End Function

    ''' <summary>
    ''' With raw parameters supplied, _xsltParameters stays Nothing. ResolveFileName and the
    ''' stored-procedure path then receive Nothing, and SerialiseParameters writes only its three
    ''' fixed entries.
    ''' </summary>
    Public Sub New(ByVal storeNumber As String, ByVal entityID As Long, ByVal fileDate As Date, ByVal xsltManager As XSLTManager, ByVal xsltParameters As Dictionary(Of String, Object))
        _rawParameters = xsltParameters
        InitializeXSLTReportProvider(storeNumber, entityID, fileDate, xsltManager)
    End Sub

    Public Sub InitializeXSLTReportProvider(ByVal storeNumber As String, ByVal entityID As Long, ByVal fileDate As Date, ByVal xsltManager As XSLTManager)
        Me.EntityID = entityID
        _fileDate = fileDate

        ' Set through the property so that ReportFile follows the manager's Name.
        Me.XSLTManager = xsltManager
        If xsltManager IsNot Nothing Then Me.XsltManagerId = xsltManager.XSLTManagerID

        ' EntityID was assigned just above, so its Value is available for the name pattern. Title
        ' mirrors the resolved download name.
        Me.DownloadFileName = XSLTService.ResolveFileName(_xsltManager.FileName, storeNumber, Me.EntityID.Value,
                                                          _fileDate, _xsltParameters)
        Me.Title = Me.DownloadFileName

        Me.ExpiresAfterMinutes = 0
        Me.StableDateUtc = MxConstants.SQL_MAXDATETIME
    End Sub

    ''' <summary>
    ''' Multi-entity constructor: it passes an empty store number and the entity ID 1 to
    ''' ResolveFileName. It sets neither EntityID, XsltManagerId nor _rawParameters.
    ''' </summary>
    Public Sub New(ByVal entityIDs As List(Of Long), fileDate As Date, ByVal xsltManager As XSLTManager, ByVal xsltParameters As Dictionary(Of ParameterType, Object))
        _xsltParameters = xsltParameters

        Me.EntityIDs = entityIDs

        _fileDate = fileDate

        Me.XSLTManager = xsltManager

        Me.DownloadFileName = XSLTService.ResolveFileName(_xsltManager.FileName, String.Empty, 1, _fileDate,
                                                          _xsltParameters)
        Me.Title = Me.DownloadFileName

        Me.ExpiresAfterMinutes = 0
        Me.StableDateUtc = MxConstants.SQL_MAXDATETIME
    End Sub

    Public Overrides ReadOnly Property SavedFileExtension As String
        Get
            ' Example: a download name of "rep.xml" gives "xml"; a name with no extension gives an
            ' empty string.
            Return Path.GetExtension(Me.DownloadFileName).Replace(".", String.Empty)
        End Get
    End Property

    ReadOnly Property XsltParameters() As Dictionary(Of ParameterType, Object)
        Get
            Return _xsltParameters
        End Get
    End Property

    Public Overrides Property ReportFile() As String
        Get
            Return _reportFile
        End Get
        Set(value As String)
            _reportFile = value
        End Set
    End Property

    Public Overrides ReadOnly Property ReportType As CachedReport.CachedReportType
        Get
            Return CachedReport.CachedReportType.XSLTExport
        End Get
    End Property

    ''' <summary>
    ''' This overload produces nothing; output comes only from the overload that takes a file name.
    ''' </summary>
    Public Overrides Sub ProduceReport()
    End Sub

    Public Overrides Sub ProduceReport(ByVal fileName As String, ByVal parameters As String)
        'parameters is disregarded in this method
        Dim useCustomFileName As Boolean
        Dim memStream As MemoryStream = Nothing
        Dim xsltManagerID As Integer = _xsltManager.XSLTManagerID

        ' Filled by the service method with one list of name parts per output file. The
        ' single-file path uses only the first entry.
        Dim xsltFileNameParameters = New List(Of List(Of String))()

        ' A stored procedure takes precedence whenever one is named, even if a service method is
        ' also set.
        If Not String.IsNullOrEmpty(_xsltManager.StoredProcedure) Then
            Dim parameterList As List(Of SqlParameter) = XSLTService.GetParameterCollection(_xsltManager.XSLTManagerID,
                                                                                            _xsltParameters)
            Dim exportDataSet As DataSet = XSLTService.GetXSLTExportData(_xsltManager.StoredProcedure, parameterList)
            ' Only a first table with rows is transformed. Otherwise memStream stays Nothing and
            ' is still handed to WriteStreamToFile at the end.
            If exportDataSet IsNot Nothing AndAlso exportDataSet.Tables(0).Rows.Count > 0 Then _
                memStream = XSLTService.GenerateXSLT(xsltManagerID, exportDataSet)
        Else
            Dim serviceMethod As MethodInfo = XSLTService.GetServiceMethod(_xsltManager.ServiceMethod)
            ' Dispatch uses the simple type name, so generic return types (for example
            ' "Dictionary`2" or "List`1") fall to Case Else and are told apart there.
            Select Case serviceMethod.ReturnType.Name
                Case "DataSet"
                    Dim exportDataSet As DataSet = RunServiceMethod(Of DataSet)(serviceMethod,
                                                                                useCustomFileName,
                                                                                xsltFileNameParameters)
                    If exportDataSet IsNot Nothing AndAlso exportDataSet.Tables(0).Rows.Count > 0 Then _
                        memStream = XSLTService.GenerateXSLT(xsltManagerID, exportDataSet)
                Case "XmlDocument"
                    Dim exportXmlDocument As XmlDocument = RunServiceMethod(Of XmlDocument)(serviceMethod,
                                                                                            useCustomFileName,
                                                                                            xsltFileNameParameters)
                    If exportXmlDocument IsNot Nothing AndAlso Not String.IsNullOrEmpty(exportXmlDocument.OuterXml) _
                        Then
                        memStream = XSLTService.GenerateXSLT(xsltManagerID, exportXmlDocument)
                    End If
                Case Else
                    ' Any return type whose name contains "Dictionary" is treated as sections
                    ' keyed by integer, and the whole dictionary goes into one transformation.
                    If serviceMethod.ReturnType.Name.Contains("Dictionary") Then
                        Dim dictBySection As Dictionary(Of Integer, IList) = RunServiceMethod(Of _
                            Dictionary(Of Integer, IList))(
                            serviceMethod, useCustomFileName, xsltFileNameParameters)
                        If dictBySection IsNot Nothing Then _
                            memStream = XSLTService.GenerateXSLT(xsltManagerID, dictBySection)
                    Else
                        Dim exportList As IList = RunServiceMethod(Of IList)(serviceMethod, useCustomFileName,
                                                                             xsltFileNameParameters)
                        If exportList IsNot Nothing Then
                            ' FullName of a generic type includes its type arguments, so a list of
                            ' XmlDocument matches here. Each document then becomes its own file
                            ' and the final write below is skipped.
                            If serviceMethod.ReturnType.FullName.Contains("XmlDocument") Then
                                ProcessXmlDocumentList(xsltManagerID, exportList, fileName, useCustomFileName, xsltFileNameParameters)
                                Exit Sub
                            End If

                            ' A LimitPerFile of 0 disables splitting. A list no longer than the
                            ' limit also stays in one file.
                            If _xsltManager.LimitPerFile <> 0 AndAlso exportList.Count > _xsltManager.LimitPerFile _
                                Then
                                DivideFiles(xsltManagerID, exportList, fileName, useCustomFileName,
                                            xsltFileNameParameters)
                                Exit Sub
                            Else
                                memStream = XSLTService.GenerateXSLT(xsltManagerID, exportList)
                            End If
                        End If
                    End If
            End Select
        End If
        Dim parametersByIndex As List(Of String) = Nothing
        If xsltFileNameParameters.Count > 0 Then parametersByIndex = xsltFileNameParameters(0)
        ' Custom naming takes its parts from the first parameter set; otherwise the caller's
        ' fileName is kept.
        fileName = GetFileName(fileName, useCustomFileName, parametersByIndex)
        XSLTService.WriteStreamToFile(fileName, memStream)
    End Sub

    ''' <summary>
    ''' Without custom naming, the incoming name is returned unchanged. With it, the incoming name
    ''' is discarded and up to five parts are joined and followed by SavedFileExtension. Example:
    ''' parts ["A","-","B"] get two "" added (mutating the caller's list), giving "A-B.xml" when the
    ''' extension is "xml". Parts beyond the fifth are ignored. The result carries no folder.
    ''' </summary>
    Private Function GetFileName(fileName As String, useCustomFileName As Boolean, fileNameParameters As List(Of String)) As String
        If useCustomFileName Then
            fileName = "{0}{1}{2}{3}{4}.{5}"
            Dim parametersCount = fileNameParameters.Count
            For i = 0 To 5 - parametersCount - 1
                fileNameParameters.Add("")
            Next
            fileName = String.Format(fileName, fileNameParameters(0), fileNameParameters(1),
                                     fileNameParameters(2), fileNameParameters(3), fileNameParameters(4),
                                     Me.SavedFileExtension)
        End If
        Return fileName
    End Function

    Private Function GetParametersByIndex(useCustomFileName As Boolean, itemIndex As Integer, fileNameParameters As _
                                    List(Of List(Of String))) As List(Of String)

        ' Returning Nothing here makes GetFileName keep the generated sequential name.
        If Not useCustomFileName Then Return Nothing
        Return fileNameParameters(itemIndex)
    End Function


    ''' <summary>
    ''' Example: fileName "out\rep.xml" gives folder "out\rep" holding "rep-fileSuffix-_0.xml",
    ''' "rep-fileSuffix-_1.xml" and so on. With custom naming, document n uses parameter set n. The
    ''' folder is zipped even when it holds a single document.
    ''' </summary>
    Private Sub ProcessXmlDocumentList(xsltManagerID As Integer, exportXmlList As IList, fileName As String,
                                       useCustomFileName As Boolean, fileNameParameters As List(Of List(Of String)))
        Dim memStream As MemoryStream
        Dim folderName As String = Path.GetDirectoryName(fileName)
        Dim initialFileName As String = Path.GetFileNameWithoutExtension(fileName)
        Dim fileExtension As String = Path.GetExtension(fileName)
        folderName = Path.Combine(folderName, initialFileName)

        Directory.CreateDirectory(folderName)

        Dim fileSuffix As Integer = 0

        For Each exportXmlDocument As XmlDocument In exportXmlList
            memStream = XSLTService.GenerateXSLT(xsltManagerID, exportXmlDocument)

            Dim parametersByIndex As List(Of String) = GetParametersByIndex(useCustomFileName, fileSuffix,
                                                                            fileNameParameters)

            Dim fileNameByItemIndex As String = GetFileName(
                String.Format("{0}{1}_{2}{3}", initialFileName, "-fileSuffix-", fileSuffix, fileExtension),
                useCustomFileName, parametersByIndex)

            fileName = Path.Combine(folderName, fileNameByItemIndex)

            XSLTService.WriteStreamToFile(fileName, memStream)
            fileSuffix = fileSuffix + 1
        Next

        CompressFiles(initialFileName, folderName)
        ' The export counts as non-empty when the list held at least one document.
        IsNotEmptyExport = exportXmlList.Count > 0
    End Sub

    ''' <summary>
    ''' The parameter named path shadows System.IO.Path inside this method. CachedReport must exist,
    ''' because its download name and title are replaced with the zip name.
    ''' </summary>
    Private Sub CompressFiles(originalFileName As String, path As String)
        Dim zipName As String = originalFileName + ".zip"

        CompressFilesInDirectory(path, path, zipName, False, True)
        Me.CachedReport.DownloadFileName = zipName
        Me.DownloadZipFileName = zipName
        Me.CachedReport.Title = zipName
    End Sub

    ''' <summary>
    ''' Splits a list into consecutive chunks of LimitPerFile items, each transformed and written
    ''' into a subfolder named after the target file. Files are zipped when more than one is
    ''' written.
    ''' </summary>
    Private Sub DivideFiles(xsltManagerID As Integer, exportList As IList, fileName As String, _
                                      useCustomFileName As Boolean, fileNameParameters As List(Of List(Of String)))
        Dim memStream As MemoryStream
        Dim folderName As String = Path.GetDirectoryName(fileName)
        Dim initialFileName As String = Path.GetFileNameWithoutExtension(fileName)
        Dim fileExtension As String = Path.GetExtension(fileName)
        ' The items are copied into a generic list so that LINQ Skip and Take can slice the
        ' non-generic IList.
        Dim modifiedList = New List(Of Object)()

        For Each item In exportList
            modifiedList.Add(item)
        Next

        folderName = Path.Combine(folderName, initialFileName)

        Directory.CreateDirectory(folderName)

        Dim fileSuffix As Integer = 0

        ' Example: 25 items with a limit of 10 start chunks at 0, 10 and 20, holding 10, 10 and 5
        ' items.
        For filteredItemsCount As Integer = 0 To exportList.Count - 1 Step _xsltManager.LimitPerFile

            memStream = XSLTService.GenerateXSLT(xsltManagerID, _
                                                    modifiedList.Skip(filteredItemsCount).Take(_xsltManager.LimitPerFile).ToList())

            Dim itemIndex As Integer = filteredItemsCount + _xsltManager.LimitPerFile
            ' The upper bound is clamped to the list size, so the example names end in "_1-10",
            ' "_11-20" and "_21-25".
            If itemIndex > modifiedList.Count Then itemIndex = modifiedList.Count

            ' With custom naming, writing stops once the parameter sets run out. The chunk just
            ' transformed is then not written.
            If useCustomFileName And fileSuffix >= fileNameParameters.Count Then Exit For
            Dim parametersByIndex As List(Of String) = GetParametersByIndex(useCustomFileName, fileSuffix,
                                                                            fileNameParameters)
            Dim fileNameByItemIndex As String = GetFileName(
                String.Format("{0}{1}_{2}-{3}{4}", initialFileName, "-fileSuffix-", filteredItemsCount + 1,
                              itemIndex, fileExtension),
                useCustomFileName, parametersByIndex)
            fileName = Path.Combine(folderName, fileNameByItemIndex)

            XSLTService.WriteStreamToFile(fileName, memStream)

            fileSuffix += 1
        Next

        ' Entry requires more items than the limit, so at least two chunks exist. A single file
        ' results only when custom parameter sets ran out after the first chunk.
        If fileSuffix > 1 Then CompressFiles(initialFileName, folderName)

        IsNotEmptyExport = exportList.Count > 0
    End Sub

    ''' <summary>
    ''' Produces an XML fragment of name and value pairs. Title and the typed values are
    ''' XML-encoded, and each typed key is written as its ParameterType name. Each typed value
    ''' passes through CStr before encoding.
    ''' </summary>
    Public Overrides Function SerialiseParameters() As String
        'feed for the XDocument
        Dim parametersBuilder As New StringBuilder()

        parametersBuilder.Append("<Parameters>")
        parametersBuilder.AppendFormat("<Parameter name=""Title"" value=""{0}""/>", RENVATEC.Utilities.XmlUtilities.XMLEncode(Me.Title))
        parametersBuilder.AppendFormat("<Parameter name=""EntityID"" value=""{0}""/>", Me.EntityID.Value)
        parametersBuilder.AppendFormat("<Parameter name=""xsltManager"" value=""{0}""/>", _xsltManager.XSLTManagerID)

        If _xsltParameters IsNot Nothing Then
            For Each paramType As ParameterType In _xsltParameters.Keys
                parametersBuilder.AppendFormat("<Parameter name=""{0}"" value=""{1}""/>", paramType, RENVATEC.Utilities.XmlUtilities.XMLEncode(CStr(_xsltParameters(paramType))))
            Next
        End If

        parametersBuilder.Append("</Parameters>")

        Return parametersBuilder.ToString()
    End Function


    Public Overrides Sub ArchiveReport(ByVal sourceFolderName As String)
        ' The download file is archived from the given folder using the date-based subfolder style
        ' and the name-only file style under "Archive".
        RENVATECUtils.ManageFiles.ArchiveFile(Path.Combine(sourceFolderName, DownloadFileName), RENVATECUtils.ManageFiles.ArchiveFolderStyle.ArchiveSubFoldersByCurrentDate,
            RENVATECUtils.ManageFiles.ArchiveFileNameStyle.Name, "Archive")
    End Sub

    ''' <summary>
    ''' The flag and name lists are passed ByRef so that the service call can switch on custom
    ''' naming and supply per-file name parts for the caller. The method always supplies
    ''' _rawParameters as the service method's input.
    ''' </summary>
    Private Function RunServiceMethod(Of T)(ByVal serviceMethod As MethodInfo, ByRef useCustomFileName As Boolean, ByRef fileNameParameters As List(Of List(Of String))) As T

        Return XSLTService.RunServiceMethod(Of T)(serviceMethod, _rawParameters, useCustomFileName, fileNameParameters)
    End Function
End Class
