' Turns an XML source into a stream of import records. The file constructor first does any
' requested pre-processing: it converts a delimited file or runs an XSLT transform into an
' in-memory document. It then checks the source and schema, loads the record mapping from the
' mapper and opens the document. The instance is its own enumerator: each MoveNext takes the next
' record element, walks it against the mapping template to build a dictionary keyed by the
' mapping's MapsTo names, and passes that dictionary to the mapper's CreateRecord. Validation,
' loading and mapping errors all clear the shared _valid flag, and an invalid file-constructor run
' flags the file for reprocessing. Dispose closes readers and then moves or archives the source
' file, so it should run after the import finishes.
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO
Imports RENVATEC.Utilities
Imports RENVATEC.Utilities.RENVATECUtils
Imports Brinofen.BusinessObjects

Public Class XmlImportSourceProvider
    Implements IImportSourceProvider


#Region " Class Members "
    'Source docs
    Private _xmlSource As XmlSourceType
    ''' <summary>
    ''' Path of the source file; Open reads it for File sources, and Dispose moves or archives
    ''' whatever path it holds.
    ''' </summary>
    Private _xmlSourcePath As String
    ''' <summary>
    ''' Document that records are read from; filled by pre-processing in the file constructor, by
    ''' the document constructor, or by Open.
    ''' </summary>
    Private _xmlSourceDocument As XmlDocument
    Private _xmlSourceTextReader As System.IO.TextReader
    Private _xmlSchemaSource As XmlSchemaSourceType
    Private _xmlSchemaSourceString As String
    ''' <summary>
    ''' Reassigned on each GetSchema call, so Close reaches only the reader from the most recent
    ''' call.
    ''' </summary>
    Private _xmlSchemaSourceTextReader As System.IO.TextReader
    Private _xmlSchema As XmlSchema
    ''' <summary>
    ''' Set True only at the start of Validate; after that, load, schema, mapping and per-record
    ''' errors can only clear it.
    ''' </summary>
    Private _valid As Boolean
    ''' <summary>
    ''' Created by the field initializer before any constructor body runs, so the delimited helper
    ''' and pre-processing can log into it before a caller supplies its own list.
    ''' </summary>
    Private _processLog As New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel
    Private _taskController As ITaskController
    Private _importSourceMapper As IImportMapProvider
    Private _archiveSourceFile As Boolean
    ''' <summary>
    ''' Receives the ValidationDirective attributes found in each record; MoveNext clears its
    ''' directives before reading a record.
    ''' </summary>
    Private _externalValidator As IValidator

    'Iteration
    Private _currentObject As IImportable
    ''' <summary>
    ''' One-based number given to each record element read, counted even when the mapper returns no
    ''' object.
    ''' </summary>
    Private _recordCounter As Integer
    ''' <summary>
    ''' Record element currently being read; becomes Nothing once the siblings run out.
    ''' </summary>
    Private _currentXmlNode As XmlNode
    ''' <summary>
    ''' Mapping node used as the template for every record element and, recursively, for its
    ''' children.
    ''' </summary>
    Private _recordMappingNode As XmlNode
    ''' <summary>
    ''' Tells MoveNext whether to fetch the first record or step to the next sibling.
    ''' </summary>
    Private _currentXmlNodeInitialised As Boolean = False
    ''' <summary>
    ''' Mapping document filled by the mapper's InitialiseXmlMapping; its children describe how
    ''' source nodes become dictionary keys.
    ''' </summary>
    Private _mapping As New XmlDocument
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    Private _newPath As String
    Private _moveSourceFile As Boolean = False
    Private _moveSourceFileForReprocess As Boolean = False
    ''' <summary>
    ''' Guard that makes Dispose move or archive the file at most once.
    ''' </summary>
    Private _disposedValue As Boolean = False
#End Region

#Region " Properties "
    Public Property ImportSourceMapper As IImportMapProvider
        Get
            Return _importSourceMapper
        End Get
        Set(value As IImportMapProvider)
            _importSourceMapper = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not reload a document that is already held; it changes the path that log
    ''' messages and Dispose use.
    ''' </summary>
    Public Property Path As String Implements IImportSourceProvider.Path
        Get
            Return _xmlSourcePath
        End Get
        Set(value As String)
            _xmlSourcePath = value
        End Set
    End Property

    ''' <summary>
    ''' Can differ from the constructor argument: pre-processing switches a File source to
    ''' XmlDocument.
    ''' </summary>
    Public ReadOnly Property XmlSource As XmlSourceType
        Get
            Return _xmlSource
        End Get
    End Property

    Public ReadOnly Property XmlSourceDocument As XmlDocument
        Get
            Return _xmlSourceDocument
        End Get
    End Property

    Public ReadOnly Property XmlSchemaSource As XmlSchemaSourceType
        Get
            Return _xmlSchemaSource
        End Get
    End Property

    Public ReadOnly Property XmlSchemaSourceString As String
        Get
            Return _xmlSchemaSourceString
        End Get
    End Property

    Public Property ExternalValidator As IValidator
        Get
            Return _externalValidator
        End Get
        Set(value As IValidator)
            _externalValidator = value
        End Set
    End Property

    Protected ReadOnly Property ArchiveSourceFile As Boolean
        Get
            Return _archiveSourceFile
        End Get
    End Property

    ''' <summary>
    ''' Exposes the disposal guard to subclasses that override Dispose(Boolean).
    ''' </summary>
    Protected Property DisposedValue As Boolean
        Get
            Return _disposedValue
        End Get
        Set(value As Boolean)
            _disposedValue = value
        End Set
    End Property
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Builds the provider from a file path. When the task asks for pre-processing, the file is
    ''' turned into _xmlSourceDocument here and the source type becomes XmlDocument, so Open later
    ''' skips the file read. Settings are then stored, the source is validated, and the mapping is
    ''' loaded and opened only when valid. The error paths log with masterAudit.AuditID, so
    ''' masterAudit is read whenever something fails.
    ''' </summary>
    Public Sub New(ByVal xmlSource As XmlSourceType,
                   ByVal xmlSourcePath As String,
                   ByVal xmlSchemaSource As XmlSchemaSourceType,
                   ByVal xmlSchemaSourceString As String,
                   ByVal importSourceMapper As IImportMapProvider,
                   ByVal externalValidator As IValidator,
                   ByVal taskController As ITaskController,
                   ByVal dataImportTask As DataImportTask,
                   ByVal masterAudit As AuditItem,
                   ByVal auditLog As AuditDataImportList,
                   Optional ByVal logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic,
                   Optional ByVal archiveSourceFile As Boolean = True)

        ' Without XSLT pre-processing, the source is used as the caller described it and is read
        ' later by Open.
        If dataImportTask.PreprocessWithXSLT Then
            If dataImportTask.CSVFileSource Then
                Try
                    Dim delimitedXmlDocument As New XmlDocument
                    ' The delimited helper converts the CSV file into XML text. It logs into
                    ' _processLog, which the field initializer has already created.
                    delimitedXmlDocument.LoadXml(DelimitedImportHelper.TransformToXMLStream(xmlSourcePath, dataImportTask.Header, dataImportTask.DelimitedDelimiter, _processLog, logLevel, taskController, masterAudit, auditLog))
                    _xmlSourceDocument = New XmlDocument
                    ' The XSLT list is applied to the converted document, and the Using block
                    ' disposes the result stream once Load has read it.
                    Using xmlMemoryStream As MemoryStream = ImportService.TransformSourceFile(dataImportTask.DataImportXSLTList, delimitedXmlDocument)
                        _xmlSourceDocument.Load(xmlMemoryStream)
                    End Using
                    ' Reassigning the parameter means the field assignment further down stores
                    ' XmlDocument rather than the caller's value.
                    xmlSource = XmlSourceType.XmlDocument
                    'XmlDocument above becomes the import source            
                Catch ex As Exception
                    ' The stack trace, not the message, is written to the log and audit entry.
                    ImportService.LogEvent(String.Format("Error in loading delimitered file {0}. Error: {1}", xmlSourcePath, ex.StackTrace), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, logLevel, taskController, New AuditDataImport(0, masterAudit.AuditID, 0, 1, 4, 1, String.Format("Error in loading delimitered file {0}. Error: {1}", xmlSourcePath, ex.StackTrace)), auditLog, ImportService.ImportLoggingLevel.Basic, "")
                    _valid = False
                    ' Returning here skips the field assignments, validation and the reprocess
                    ' flag below; _valid is still at its default False, so IsValid reports
                    ' failure.
                    Return
                End Try
            Else
                ' Transform xml (pre-process) with XSLT prior to the actual import
                Try
                    ' The source type is switched before the load is attempted. If the
                    ' transform or the load throws, _xmlSourceDocument is left Nothing,
                    ' ValidateSource then reports it as not loaded, and the file ends up flagged
                    ' for reprocessing.
                    xmlSource = XmlSourceType.XmlDocument 'XmlDocument below becomes the import source

                    Dim xsltInputDoc = New XmlDocument
                    ' The raw file is parsed first, and the transform works on that parsed
                    ' document rather than the file stream.
                    xsltInputDoc.Load(xmlSourcePath)

                    Dim xsltOutputXmlStream As MemoryStream = ImportService.TransformSourceFile(dataImportTask.DataImportXSLTList, xsltInputDoc)

                    _xmlSourceDocument = New XmlDocument
                    _xmlSourceDocument.Load(xsltOutputXmlStream)

                Catch ex As Exception
                    ImportService.LogEvent(String.Format("Error in loading xml file {0}. Error: {1}", xmlSourcePath, ex.StackTrace), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, logLevel, taskController, New AuditDataImport(0, masterAudit.AuditID, 0, 1, 4, 1, String.Format("Error in loading xml file {0}. Error: {1}", xmlSourcePath, ex.StackTrace)), auditLog, ImportService.ImportLoggingLevel.Basic, "")
                    'If failed in the pre processing, move to error folder
                    _xmlSourceDocument = Nothing
                    MoveSourceFileForReprocess = True
                End Try
            End If
        End If

        ' Assigned after pre-processing so the switched source type is the one stored.
        _xmlSource = xmlSource
        _xmlSourcePath = xmlSourcePath
        _xmlSchemaSource = xmlSchemaSource
        _xmlSchemaSourceString = xmlSchemaSourceString
        Me.ImportSourceMapper = importSourceMapper
        Me.LogLevel = logLevel
        _taskController = taskController
        _archiveSourceFile = archiveSourceFile
        _externalValidator = externalValidator
        _masterAudit = masterAudit
        _auditLog = auditLog

        ' Validate needs the paths, schema settings and audit fields assigned above, and must run
        ' before the mapping is loaded.
        Validate()

        If IsValid Then
            ' The mapping is loaded only for a valid source; MoveNext relies on
            ' _recordMappingNode, which stays Nothing otherwise.
            _importSourceMapper.InitialiseXmlMapping(_mapping)

            'get first record mapping element
            _recordMappingNode = _mapping.FirstChild
            ' For File sources, Open parses and schema-validates the file here and may clear
            ' _valid.
            Open()
        End If

        ' This is checked separately from the block above because Open can clear _valid when
        ' loading throws an XmlException or breaks the schema. A file that failed either check
        ' is flagged for reprocessing rather than archiving.
        If Not IsValid Then
            MoveSourceFileForReprocess = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the provider from a document already in memory. There is no path, audit item or
    ''' external validator, so success messages that need the audit item are not logged. The
    ''' reprocess flag is never set by this constructor.
    ''' </summary>
    Public Sub New(ByVal xmlSourceDocument As XmlDocument,
                   ByVal xmlSchemaSource As XmlSchemaSourceType,
                   ByVal xmlSchemaSourceString As String,
                   ByVal importSourceMapper As IImportMapProvider,
                   ByVal taskController As ITaskController,
                   Optional ByVal logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic,
                   Optional ByVal archiveSourceFile As Boolean = True)

        _xmlSource = XmlSourceType.XmlDocument
        _xmlSourceDocument = xmlSourceDocument
        _xmlSchemaSource = xmlSchemaSource
        _xmlSchemaSourceString = xmlSchemaSourceString
        Me.ImportSourceMapper = importSourceMapper
        Me.LogLevel = logLevel
        _taskController = taskController
        _archiveSourceFile = archiveSourceFile
        ' Validate's success log is skipped here because _masterAudit is still Nothing.
        Validate()
        ' Runs a second schema pass over the document, catching XmlException and clearing _valid.
        ValidateXmlDocument()
        If IsValid Then
            _importSourceMapper.InitialiseXmlMapping(_mapping)

            'get first record mapping element
            _recordMappingNode = _mapping.FirstChild
            Open()
        End If
    End Sub

    ''' <summary>
    ''' Leaves every field at its default, so IsValid is False and no mapping is loaded.
    ''' </summary>
    Public Sub New()

    End Sub

#End Region

#Region "  Implementation: IImportSourceProvider "

    Public Property MoveSourceFile As Boolean Implements IImportSourceProvider.MoveSourceFile
        Get
            Return _moveSourceFile
        End Get
        Set(value As Boolean)
            _moveSourceFile = value
        End Set
    End Property

    Public Property NewPath As String Implements IImportSourceProvider.NewPath
        Get
            Return _newPath
        End Get
        Set(value As String)
            _newPath = value
        End Set
    End Property

    Public ReadOnly Property IsValid As Boolean Implements IImportSourceProvider.IsValid
        Get
            Return _valid
        End Get
    End Property

    Public Overridable ReadOnly Property SourceType As ImportService.ImportSourceType Implements IImportSourceProvider.SourceType
        Get
            Return ImportService.ImportSourceType.Xml
        End Get
    End Property

    ''' <summary>
    ''' The setter appends the entries logged so far to the incoming list and then adopts that list.
    ''' For example, three entries logged during construction plus a caller list of five leave the
    ''' caller's list with eight, shared from then on.
    ''' </summary>
    Public Property ProcessLog As List(Of String) Implements IImportSourceProvider.ProcessLog
        Get
            Return _processLog
        End Get
        Set(value As List(Of String))
            'copy in existing log items
            value.AddRange(_processLog)
            _processLog = value
        End Set
    End Property

    Public Property LogLevel As ImportService.ImportLoggingLevel Implements IImportSourceProvider.LogLevel
        Get
            Return _logLevel
        End Get
        Set(value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Property AuditLog As AuditDataImportList Implements IImportSourceProvider.AuditLog
        Get
            Return _auditLog
        End Get
        Set(value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Property MasterAudit As AuditItem Implements IImportSourceProvider.MasterAudit
        Get
            Return _masterAudit
        End Get
        Set(value As AuditItem)
            _masterAudit = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the document only for File sources and only when none is loaded yet, so a second call
    ''' (from Reset) keeps the existing document. The reader validates while loading. No validation
    ''' handler is set, so the first schema error throws and lands in the catch.
    ''' </summary>
    Private Sub Open() Implements IImportSourceProvider.Open
        ' create XmlDocument and begin read
        If _xmlSource <> XmlSourceType.XmlDocument Then
            Dim xmlReaderSettings As XmlReaderSettings = GetXmlReaderSettings()

            Try
                Dim validatingReader As XmlReader
                ' The Using block disposes the StreamReader after Load has consumed the whole
                ' file.
                Using reader As TextReader = GetTextReader()
                    If reader IsNot Nothing Then
                        validatingReader = XmlReader.Create(reader, xmlReaderSettings)

                        If _xmlSourceDocument Is Nothing Then
                            _xmlSourceDocument = New XmlDocument()
                            _xmlSourceDocument.Load(validatingReader)
                            ImportService.LogEvent(String.Format("Import source loaded and validated: {0}", _xmlSourcePath), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 1, 1, 1, String.Format("Import source loaded and validated: {0}", _xmlSourcePath)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                        End If
                    End If
                End Using
            Catch ex As Exception When TypeOf ex Is XmlException OrElse TypeOf ex Is XmlSchemaException
                ImportService.LogEvent(String.Format("Error in loading and validating with message : {0}", ex.Message), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 1, 4, 1, String.Format("Error in loading and validating with message : {0}", ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                _valid = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Releases the readers held in fields; the loaded document and the iteration position are left
    ''' as they are.
    ''' </summary>
    Public Sub Close() Implements IImportSourceProvider.Close
        If _xmlSourceTextReader IsNot Nothing Then
            _xmlSourceTextReader.Close()
        End If
        If _xmlSchemaSourceTextReader IsNot Nothing Then
            _xmlSchemaSourceTextReader.Close()
        End If
    End Sub

    Public Property MoveSourceFileForReprocess As Boolean Implements IImportSourceProvider.MoveSourceFileForReprocess
        Get
            Return _moveSourceFileForReprocess
        End Get
        Set(value As Boolean)
            _moveSourceFileForReprocess = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the one-line description from the stored source type, which is XmlDocument after
    ''' pre-processing even when the input was a file.
    ''' </summary>
    Public Overridable ReadOnly Property SourceSummary As String Implements IImportSourceProvider.SourceSummary
        Get
            Select Case _xmlSource
                Case XmlSourceType.XmlDocument
                    Return "XML | Source: Internal XML Document"
                Case XmlSourceType.File
                    Return String.Format("XML | Source: {0}", _xmlSourcePath)
                Case Else
                    Return "XML | Source: Unknown"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns the instance itself, so all enumerations share one position and one current record.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator(Of IImportable) Implements IEnumerable(Of IImportable).GetEnumerator
        Return Me
    End Function

    Public ReadOnly Property Current As IImportable Implements IEnumerator(Of IImportable).Current
        Get
            Return _currentObject
        End Get
    End Property

    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me
    End Function

    Private ReadOnly Property Current1 As Object Implements System.Collections.IEnumerator.Current
        Get
            Return Current
        End Get
    End Property

    ''' <summary>
    ''' Finds the first record element as the first child of the root. For example, for a document
    ''' that starts with an XML declaration followed by an items root holding item elements, it
    ''' skips the declaration, moves to the root and returns the first item. A declaration is the
    ''' only leading node stepped over.
    ''' </summary>
    Private Function GetFirstRecordNode() As XmlNode
        Dim firstRecordNode As XmlNode = Nothing
        If _xmlSourceDocument IsNot Nothing Then
            firstRecordNode = _xmlSourceDocument.FirstChild  '[declaration]

            'is node a declaration (if first line of xml is a declaration)
            If firstRecordNode.NodeType = XmlNodeType.XmlDeclaration Then
                'get next node eg. root node
                firstRecordNode = firstRecordNode.NextSibling.FirstChild
            Else
                'was an element
                'get first child eg. <item> node
                firstRecordNode = firstRecordNode.FirstChild
            End If

        End If
        Return firstRecordNode
    End Function

    ''' <summary>
    ''' Advances to the next record element, skipping comment siblings. It flattens that element
    ''' into a dictionary using the mapping template and asks the mapper to build the importable
    ''' object. It returns False only when no record element remains.
    ''' </summary>
    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        Dim record As New Dictionary(Of String, Object)

        ' The first call fetches the first record; later calls step to the next sibling, and stay
        ' at Nothing once the end is reached.
        If _currentXmlNodeInitialised Then
            If _currentXmlNode IsNot Nothing Then
                _currentXmlNode = _currentXmlNode.NextSibling
            End If
        Else
            _currentXmlNode = GetFirstRecordNode()
            _currentXmlNodeInitialised = True
        End If

        ' An empty root, or a document that was never loaded, ends the enumeration at once.
        If _currentXmlNode Is Nothing Then
            Return False
        End If

        'renvatec-4483
        Do Until _currentXmlNode Is Nothing OrElse _currentXmlNode.NodeType <> XmlNodeType.Comment
            ' Only comment nodes are skipped; the next non-comment sibling is taken as a record.
            _currentXmlNode = _currentXmlNode.NextSibling
        Loop

        If _currentXmlNode Is Nothing Then
            Return False
        End If

        If _externalValidator IsNot Nothing Then
            ' Clearing here keeps one record's directives from carrying into the next, since
            ' GetValidationDirective adds to whatever is already held.
            _externalValidator.ValidationDirective.Clear()
        End If

        'populate record object from currentXmlnode using _recordMappingNode
        AddXmlNodeToRecord(_currentXmlNode, _recordMappingNode, record)

        ' The counter moves before CreateRecord, so a record the mapper rejects still uses a
        ' number. If the second record yields Nothing, the third is still numbered 3.
        _recordCounter += 1
        ' The mapper receives the dictionary keyed by MapsTo names; nested lists for
        ' multi-occurring and complex elements sit under their own keys.
        _currentObject = _importSourceMapper.CreateRecord(record)

        If _currentObject IsNot Nothing Then
            _currentObject.RecordNumber = _recordCounter
            ImportService.LogEvent(String.Format("Record #{0} parsed", _recordCounter), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, _currentObject.RecordNumber, 1, 1, 1, String.Format("Record #{0} parsed", _recordCounter)), _auditLog, ImportService.ImportLoggingLevel.Debug3, "")
        End If

        ' True is returned even when the mapper produced Nothing, so Current can be Nothing for a
        ' record that was read.
        Return True
    End Function

    ''' <summary>
    ''' Close and Open leave the iteration fields untouched, and Open reloads nothing while a
    ''' document is held.
    ''' </summary>
    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        'close and reopen file
        Close()
        Open()
    End Sub

    ''' <summary>
    ''' Combines the source check and the schema-file check into _valid and logs success when an
    ''' audit item is present. Starting from True lets GetSchema, which runs inside ValidateSource
    ''' for XmlDocument sources, clear the flag before the final combination.
    ''' </summary>
    Private Sub Validate()
        _valid = True
        ' ValidateSource runs first; for XmlDocument sources it also reads the schema and
        ' validates the document.
        Dim sourceCheck As Boolean = ValidateSource()
        Dim schemaCheck As Boolean = ValidateSchema()

        ' This combines rather than assigns, so a schema that GetSchema could not read while
        ' the source was checked keeps _valid False.
        _valid = _valid AndAlso sourceCheck AndAlso schemaCheck
        If _valid AndAlso _masterAudit IsNot Nothing Then
            ImportService.LogEvent(String.Format("Source File {0} successfully validated", Path), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 2, 1, 1, String.Format("Source File(s) successfully validated")), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
        End If
    End Sub

    ''' <summary>
    ''' Used only by the document constructor. It adds the configured schema to the document and
    ''' validates with no handler, so the first error throws and is logged as a failure.
    ''' </summary>
    Private Sub ValidateXmlDocument()
        If _xmlSource = XmlSourceType.XmlDocument Then
            Dim inputSchema As XmlSchema = GetSchema()
            Try
                If inputSchema IsNot Nothing Then
                    _xmlSourceDocument.Schemas.Add(inputSchema)
                    _xmlSourceDocument.Validate(Nothing)
                End If
            Catch ex As XmlException
                ImportService.LogEvent(String.Format("Error in validating with message : {0}", ex.Message), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 2, 4, 1, String.Format("Error in validating with message : {0}", ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                _valid = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' For File sources this checks only that the file exists, and Open does the parse later. For
    ''' XmlDocument sources it checks that a document is loaded, then validates it against the
    ''' configured schema and any schemas the document already carries. It returns False on any
    ''' failure.
    ''' </summary>
    Private Function ValidateSource() As Boolean
        Dim sourceCheck As Boolean = True
        Select Case _xmlSource
            Case XmlSourceType.File
                If Not File.Exists(_xmlSourcePath) Then
                    ImportService.LogEvent(String.Format("Source file {0} not found", _xmlSourcePath), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 2, 3, 1, String.Format("Source file {0} not found", _xmlSourcePath)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                    sourceCheck = False
                End If
            Case XmlSourceType.XmlDocument
                If _xmlSourceDocument Is Nothing Then
                    ImportService.LogEvent(String.Format("Source file {0} not loaded", _xmlSourcePath), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 2, 3, 1, String.Format("Source file {0} not found", _xmlSourcePath)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                    sourceCheck = False
                Else
                    ' Guards GetSchema so a File schema whose path does not exist is never opened.
                    If ValidateSchema() Then
                        Try
                            Dim inputSchema As XmlSchema = GetSchema()

                            If inputSchema IsNot Nothing Then
                                _xmlSourceDocument.Schemas.Add(inputSchema)
                            End If
                            ' Also validates against schemas that were already on the document,
                            ' even when no schema was added here.
                            If _xmlSourceDocument.Schemas.Count > 0 Then
                                _xmlSourceDocument.Validate(Nothing)
                            End If
                        Catch ex As Exception When TypeOf ex Is XmlException OrElse TypeOf ex Is XmlSchemaException
                            ImportService.LogEvent(String.Format("Error in validiating XmlDocument with message : {0}", ex.Message), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 2, 4, 1, String.Format("Error in validiating XmlDocument with message : {0}", ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                            sourceCheck = False
                        End Try
                    End If
                End If
        End Select
        Return sourceCheck
    End Function

    ''' <summary>
    ''' Only File schemas are checked, and only for existence; Inline, String and Undefined always
    ''' pass, and content errors surface later in GetSchema.
    ''' </summary>
    Private Function ValidateSchema() As Boolean
        Dim schemaCheck As Boolean = True
        If _xmlSchemaSource = XmlSchemaSourceType.File AndAlso Not File.Exists(_xmlSchemaSourceString) Then
            ImportService.LogEvent(String.Format("Source file {0} not found", _xmlSchemaSourceString), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 2, 3, 1, String.Format("Source file {0} not found", _xmlSchemaSourceString)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            schemaCheck = False
        End If
        Return schemaCheck
    End Function

    ''' <summary>
    ''' Returns a StreamReader over the source path for File sources and Nothing otherwise; the
    ''' caller owns and disposes it.
    ''' </summary>
    Private Function GetTextReader() As TextReader
        Dim stringReader As TextReader = Nothing
        Select Case _xmlSource
            Case XmlSourceType.File
                stringReader = New StreamReader(_xmlSourcePath)

        End Select

        Return stringReader
    End Function

    ''' <summary>
    ''' Inline schemas are taken from the document itself while reading. Otherwise the schema from
    ''' GetSchema is added when there is one. In both cases the reader validates against a schema.
    ''' </summary>
    Private Function GetXmlReaderSettings() As XmlReaderSettings
        Dim readerSettings As New XmlReaderSettings
        If _xmlSchemaSource = XmlSchemaSourceType.Inline Then
            readerSettings.ValidationFlags = XmlSchemaValidationFlags.ProcessInlineSchema
            readerSettings.ValidationType = ValidationType.Schema
        Else
            Dim inputschema As XmlSchema = GetSchema()
            If inputschema IsNot Nothing Then readerSettings.Schemas.Add(inputschema)
            readerSettings.ValidationType = ValidationType.Schema
        End If
        Return readerSettings
    End Function

    ''' <summary>
    ''' Reads the schema afresh on every call from the path or the string, depending on the schema
    ''' source. Inline returns Nothing at once, and Undefined creates no reader, so it returns
    ''' Nothing too. A malformed schema throws from XmlSchema.Read, because no handler is passed;
    ''' the catch logs it, clears _valid and returns Nothing.
    ''' </summary>
    Private Function GetSchema() As XmlSchema
        Dim inputschema As XmlSchema = Nothing
        _xmlSchemaSourceTextReader = Nothing

        Select Case XmlSchemaSource
            Case XmlSchemaSourceType.Inline
                Return Nothing
            Case XmlSchemaSourceType.File
                _xmlSchemaSourceTextReader = New StreamReader(_xmlSchemaSourceString)
            Case XmlSchemaSourceType.String
                _xmlSchemaSourceTextReader = New StringReader(_xmlSchemaSourceString)
        End Select

        Try
            If _xmlSchemaSourceTextReader IsNot Nothing Then
                inputschema = XmlSchema.Read(_xmlSchemaSourceTextReader, Nothing)
            End If
        Catch ex As XmlSchemaException
            ImportService.LogEvent(String.Format("Error in schema file with message : {0}", ex.Message), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 2, 4, 1, String.Format("Error in schema file with message : {0}", ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            _valid = False
        End Try
        Return inputschema
    End Function

    ''' <summary>
    ''' Reads a mapping element's MapsTo, NodeType, DataType and ElementType attributes, using an
    ''' empty string for any that are missing. For example, a mapping element named Qty with MapsTo
    ''' Quantity, NodeType Element and ElementType Simple gives tag Qty mapped to key Quantity. A
    ''' missing or unknown NodeType makes the parse in XmlMappingNode throw. Non-element mapping
    ''' children have no attribute collection and fail too. Either way the catch logs the error,
    ''' clears _valid and returns Nothing.
    ''' </summary>
    Private Function GetXmlMappingElement(xmlNode As XmlNode) As XmlMappingNode
        Dim xmlAttributeMap As XmlAttributeCollection = xmlNode.Attributes
        Try
            Return New XmlMappingNode(xmlNode.Name,
                              If(xmlAttributeMap("MapsTo") IsNot Nothing, xmlAttributeMap("MapsTo").Value, String.Empty),
                              If(xmlAttributeMap("NodeType") IsNot Nothing, xmlAttributeMap("NodeType").Value, String.Empty),
                              If(xmlAttributeMap("DataType") IsNot Nothing, xmlAttributeMap("DataType").Value, String.Empty),
                              If(xmlAttributeMap("ElementType") IsNot Nothing, xmlAttributeMap("ElementType").Value, String.Empty))

        Catch ex As Exception
            ImportService.LogEvent(String.Format("Error in validating Xml mapping with message: {0}", ex.Message), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 1, 4, 1, String.Format("Error in validating Xml mapping with message: {0}", ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            _valid = False
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The mapping's children drive the walk, so source children with no mapping entry are ignored.
    ''' Complex elements recurse back here with their own mapping node. The record element's own
    ''' ValidationDirective attribute is registered first.
    ''' </summary>
    Private Sub AddXmlNodeToRecord(xmlNode As XmlNode, xmlMapNode As XmlNode, record As Dictionary(Of String, Object))
        GetValidationDirective(xmlNode.Name, xmlNode)
        'decode position in mapping of xmlNode
        '1 get corresponding xml map node

        'currently mapping file structure must be the same as xml source structure
        '2 for each child node of source compare again corresponding child nodes in xmlMap (if not accounted for then ?? source node is element type)
        '3 get mapping element of child source node
        For Each sourceNode As XmlNode In xmlMapNode.ChildNodes
            'get destination element
            Dim mappingElement As XmlMappingNode = GetXmlMappingElement(sourceNode)
            ' A bad mapping entry is skipped, but the remaining entries are still read into the
            ' record.
            If mappingElement Is Nothing Then Continue For
            Select Case mappingElement.NodeType
                Case XmlMappingNode.XmlMappingNodeType.Element
                    AddChildElementNodeToRecord(xmlNode, sourceNode, mappingElement, record)
                Case XmlMappingNode.XmlMappingNodeType.Attribute
                    AddChildAttributeNodeToRecord(xmlNode, mappingElement, record)
                Case Else
                    ImportService.LogEvent(String.Format("Error in Xml mapping: Unknown NodeType {0}", mappingElement.NodeType), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 3, 4, 1, String.Format("Error in Xml mapping: Unknown NodeType {0}", mappingElement.NodeType)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                    _valid = False
            End Select
        Next
    End Sub

    Private Sub AddChildElementNodeToRecord(xmlNode As XmlNode, xmlMapNode As XmlNode, mappingElement As XmlMappingNode, record As Dictionary(Of String, Object))
        ' Only direct children whose name matches the mapping tag are selected.
        Dim xmlNodesList As XmlNodeList = xmlNode.SelectNodes(String.Format("./{0}", mappingElement.TagName))

        Select Case mappingElement.ElementType
            ' A Simple element may appear at most once; if it is absent, no key is added and no
            ' error is raised.
            Case XmlMappingNode.XmlMappingElementType.Simple
                ' is simple type has one value
                ' if multiple occurances in document then error 
                If xmlNodesList.Count > 0 Then
                    Dim selectedXmlNode As XmlNode = xmlNodesList(0)
                    If xmlNodesList.Count = 1 Then

                        'was FirstChild.NodeType = XmlNodeType.Text 
                        'RENVATEC-6232
                        If (selectedXmlNode.FirstChild IsNot Nothing OrElse selectedXmlNode.Attributes.Count > 0) Then
                            If selectedXmlNode.FirstChild IsNot Nothing Then
                                ' The first child's Value is used. For example, Qty containing 5
                                ' stores the string "5" under Quantity. Dictionary.Add throws if
                                ' the key already exists, so MapsTo names must differ within one
                                ' dictionary.
                                record.Add(mappingElement.MapsTo, selectedXmlNode.FirstChild.Value)
                            Else
                                record.Add(mappingElement.MapsTo, "")
                            End If

                            GetValidationDirective(mappingElement.TagName, selectedXmlNode)

                        End If
                        AddChildSimpleElementAtrributes(selectedXmlNode, mappingElement, xmlMapNode, record)
                    Else
                        ' error if multiple occurances
                        ImportService.LogEvent(String.Format("Error in Xml source: Simple Element {0} occurs more than once in record", mappingElement.TagName), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 3, 4, 1, String.Format("Error in Xml source: Simple Element {0} occurs more than once in record", mappingElement.TagName)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                        _valid = False
                    End If
                End If
            ' Produces a list with one small dictionary per occurrence, holding the value and any
            ' mapped attributes. No occurrences give an empty list, and the key is still added.
            Case XmlMappingNode.XmlMappingElementType.MultiOccurSimple
                ' create list of <child record Dictionary> from element values
                Dim multiRecord As New List(Of Dictionary(Of String, Object))
                Dim singleRecord As Dictionary(Of String, Object)

                For Each xmlNnode As XmlNode In xmlNodesList
                    singleRecord = New Dictionary(Of String, Object)
                    If xmlNnode.FirstChild IsNot Nothing Then
                        singleRecord.Add(mappingElement.MapsTo, xmlNnode.FirstChild.Value)
                    End If
                    AddChildSimpleElementAtrributes(xmlNnode, mappingElement, xmlMapNode, singleRecord)
                    multiRecord.Add(singleRecord)
                    GetValidationDirective(mappingElement.TagName, xmlNnode)
                Next

                record.Add(mappingElement.MapsTo, multiRecord)

            ' Each occurrence is flattened recursively with the mapping node as its template,
            ' giving a list of nested dictionaries. The list may be empty.
            Case XmlMappingNode.XmlMappingElementType.Complex
                ' create list of <child record Dictionary> from xmlNodeList using xmlMapNode
                Dim multiRecord As New List(Of Dictionary(Of String, Object))
                Dim singleRecord As Dictionary(Of String, Object)
                For Each xmlNnode As XmlNode In xmlNodesList
                    singleRecord = New Dictionary(Of String, Object)
                    AddXmlNodeToRecord(xmlNnode, xmlMapNode, singleRecord)
                    multiRecord.Add(singleRecord)
                    GetValidationDirective(mappingElement.TagName, xmlNnode)
                Next
                record.Add(mappingElement.MapsTo, multiRecord)

            ' The element must occur at most once and have exactly one child node. Its whole inner
            ' markup is stored as a string; for example, a Note element wrapping a single bold
            ' element stores that bold element's markup. An empty element has no child node, so it
            ' takes the error branch.
            Case XmlMappingNode.XmlMappingElementType.XmlAsString
                ' as for simple apart from actual value set to innerxml of node
                If xmlNodesList.Count > 0 Then
                    Dim selectedXmlNode As XmlNode = xmlNodesList(0)
                    If xmlNodesList.Count = 1 Then
                        ' plain xml just has one child node. Can be n nodes having the same Name.
                        If selectedXmlNode.ChildNodes.Count = 1 Then
                            If selectedXmlNode.FirstChild IsNot Nothing Then
                                If selectedXmlNode.FirstChild IsNot Nothing Then

                                    record.Add(mappingElement.MapsTo, selectedXmlNode.InnerXml)
                                Else
                                    record.Add(mappingElement.MapsTo, "")
                                End If
                                GetValidationDirective(mappingElement.TagName, selectedXmlNode)
                            End If

                            AddChildSimpleElementAtrributes(selectedXmlNode, mappingElement, xmlMapNode, record)
                        Else
                            ImportService.LogEvent(String.Format("Error in Xml source: XmlAsString Element {0} can only have one child node", mappingElement.TagName), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 3, 4, 1, String.Format("Error in Xml source: XmlAsString Element {0} can only have one child node", mappingElement.TagName)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                            _valid = False
                        End If
                    Else
                        ' error if multiple occurances
                        ImportService.LogEvent(String.Format("Error in Xml source: XmlAsString Element {0} occurs more than once in record", mappingElement.TagName), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 3, 4, 1, String.Format("Error in Xml source: XmlAsString Element {0} occurs more than once in record", mappingElement.TagName)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                        _valid = False
                    End If
                End If

            ' This also catches NonApplicable, which an element mapping gets when its ElementType
            ' attribute is missing.
            Case Else
                ImportService.LogEvent(String.Format("Error in Xml mapping: Unknown ElementType {0}", mappingElement.ElementType), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 1, 4, 1, String.Format("Error in Xml mapping: Unknown ElementType {0}", mappingElement.ElementType)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                _valid = False
        End Select
    End Sub

    ''' <summary>
    ''' Registers the ValidationDirective attribute of a source node with the external validator
    ''' under the element name. If the name is already registered with a different value, both
    ''' values are gathered into DirectiveList while Directive keeps the first one. For example,
    ''' Required and then Optional for the same name give Directive Required and a list of Required
    ''' and Optional. Nothing happens without the attribute or a validator.
    ''' </summary>
    Private Sub GetValidationDirective(elementName As String, selectedXmlNode As XmlNode)
        Dim validationDirective As XmlAttribute = selectedXmlNode.Attributes("ValidationDirective")
        If validationDirective IsNot Nothing AndAlso _externalValidator IsNot Nothing Then

            If Not _externalValidator.ValidationDirective.Contains(elementName) Then
                _externalValidator.ValidationDirective.Add(New ValidationDirective(elementName, validationDirective.Value, Nothing))
            Else
                Dim validationRule As ValidationDirective = _externalValidator.ValidationDirective(elementName)
                If validationRule.Directive <> validationDirective.Value Then
                    If validationRule.DirectiveList Is Nothing Then
                        validationRule.DirectiveList = New List(Of String)
                    End If
                    If Not validationRule.DirectiveList.Contains(validationRule.Directive) Then
                        validationRule.DirectiveList.Add(validationRule.Directive)
                    End If
                    If Not validationRule.DirectiveList.Contains(validationDirective.Value) Then
                        validationRule.DirectiveList.Add(validationDirective.Value)
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Used for element types that hold a single value. Their mapping children may only describe
    ''' attributes, whose values go into the same dictionary as the element's own value. An element
    ''' mapping found here is logged as an error and clears _valid.
    ''' </summary>
    Private Sub AddChildSimpleElementAtrributes(selectedXmlNode As XmlNode, mappingElement As XmlMappingNode, xmlMapNode As XmlNode, record As Dictionary(Of String, Object))
        Dim destElement As XmlMappingNode
        For Each sourceNode As XmlNode In xmlMapNode.ChildNodes

            destElement = GetXmlMappingElement(sourceNode)
            If destElement Is Nothing Then Continue For
            If destElement.NodeType = XmlMappingNode.XmlMappingNodeType.Attribute Then
                AddChildAttributeNodeToRecord(selectedXmlNode, destElement, record)
            Else
                ImportService.LogEvent(String.Format("Error in Xml mapping: Simple element {0} should not contain child element {1}", mappingElement.TagName, destElement.TagName), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, 1, 4, 1, String.Format("Error in Xml mapping: Simple element {0} should not contain child element {1}", mappingElement.TagName, destElement.TagName)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                _valid = False
            End If

        Next
    End Sub

    ''' <summary>
    ''' A missing attribute adds nothing. The value is trimmed, so an attribute holding " 42 "
    ''' stores "42", while element text is stored untrimmed.
    ''' </summary>
    Private Sub AddChildAttributeNodeToRecord(xmlNode As XmlNode, mappingElement As XmlMappingNode, record As Dictionary(Of String, Object))
        Dim xmlAttribute As XmlAttribute = xmlNode.Attributes(mappingElement.TagName)
        If xmlAttribute IsNot Nothing Then

            record.Add(mappingElement.MapsTo, xmlAttribute.Value.Trim)   ' Trim the values 
        End If
    End Sub

#End Region

#Region " IDisposable Support "
    ''' <summary>
    ''' Runs once. With disposing True, it closes the readers and then either moves the file for
    ''' reprocessing or archives it into a dated, structured archive folder when archiving is
    ''' enabled. The reprocess flag is checked first, so a failed file is never archived.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not _disposedValue Then
            If disposing Then
                Close()
                If MoveSourceFileForReprocess Then
                    RENVATECUtils.ManageFiles.MoveFileToProcessedDirectory(_xmlSourcePath)
                Else
                    If _archiveSourceFile Then
                        RENVATECUtils.ManageFiles.ArchiveFile(_xmlSourcePath, RENVATECUtils.ManageFiles.ArchiveFolderStyle.FullStructuredFolder, RENVATECUtils.ManageFiles.ArchiveFileNameStyle.FileNameAppendCurrentDate, "Archive")
                    End If
                End If
            End If
        End If
        ' Set outside the disposing check, so a call with disposing False also stops any later
        ' move or archive.
        _disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region " Nested Types "
    ''' <summary>
    ''' Parsed form of one mapping element. NodeType says whether it describes a child element or an
    ''' attribute, and ElementType says how an element's occurrences become values.
    ''' </summary>
    Private Class XmlMappingNode
        Public _tagName As String
        Public _mapsTo As String
        Public _elementType As XmlMappingElementType
        Public _dataType As String
        Public _nodeType As XmlMappingNodeType

        Public Sub New(tagName As String, mapsTo As String, nodeType As String, dataType As String, elementType As String)
            _tagName = tagName
            _mapsTo = mapsTo
            ' NodeType is required and parsed without regard to case; an empty or unknown name
            ' throws ArgumentException, which GetXmlMappingElement catches.
            _nodeType = CType([Enum].Parse(GetType(XmlMappingNodeType), nodeType, True), XmlMappingNodeType)
            ' A missing ElementType becomes NonApplicable; attribute mappings never read it, but
            ' element mappings with it are rejected.
            _elementType = If(String.IsNullOrEmpty(elementType), XmlMappingElementType.NonApplicable, CType([Enum].Parse(GetType(XmlMappingElementType), elementType, True), XmlMappingElementType))
            _dataType = dataType
        End Sub

        Public ReadOnly Property TagName As String
            Get
                Return _tagName
            End Get
        End Property

        Public ReadOnly Property MapsTo As String
            Get
                Return _mapsTo
            End Get
        End Property

        Public ReadOnly Property NodeType As XmlMappingNodeType
            Get
                Return _nodeType
            End Get
        End Property

        Public ReadOnly Property DataType As String
            Get
                Return _dataType
            End Get
        End Property

        Public ReadOnly Property ElementType As XmlMappingElementType
            Get
                Return _elementType
            End Get
        End Property

        ''' <summary>
        ''' Simple and XmlAsString allow one occurrence and give a single value; MultiOccurSimple
        ''' and Complex give a list of dictionaries.
        ''' </summary>
        Public Enum XmlMappingElementType As Integer
            Simple = 0
            MultiOccurSimple = 1
            Complex = 2
            NonApplicable = 3
            XmlAsString = 4
        End Enum

        Public Enum XmlMappingNodeType As Integer
            Element = 0
            Attribute = 1
        End Enum
    End Class

    ''' <summary>
    ''' Says where GetSchema finds the schema. File means a path in the schema string, String means
    ''' the schema text itself, Inline means whatever schema the source carries, and Undefined
    ''' yields no schema at all.
    ''' </summary>
    Public Enum XmlSchemaSourceType As Byte
        <EnumDescription("Inline")> Inline = 0
        <EnumDescription("File")> File = 1
        <EnumDescription("String")> [String] = 2
        <EnumDescription("Undefined")> Undefined = 3
        None = Inline ' no schema of its own: the file is read against any it holds inline
    End Enum

    ''' <summary>
    ''' XmlDocument means records come from a document held in memory; File means Open parses the
    ''' file at the source path.
    ''' </summary>
    Public Enum XmlSourceType As Byte
        <EnumDescription("XmlDocument")> XmlDocument = 0
        <EnumDescription("File")> File = 1
    End Enum
#End Region

End Class
