' Reads a delimited text file one row at a time and turns each row into an IImportable record,
' writing every stage to the process log, the task controller and the audit list. The constructor
' stores its settings, checks that the file exists, asks the mapper to fill the column-position
' map, and then opens the file. Open parses the first line: with a header it may first run the
' file through XSLT and then parse the header into the map; without a header it checks that the
' first row is not a header and reopens the file so that row is read as data. The class is its own
' enumerator, so GetEnumerator returns the instance, MoveNext builds each record through the
' mapper, and Reset reopens the file. Dispose closes the reader and may move or archive the source
' file, storing the resulting location in NewPath.
Imports System.IO
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports RENVATEC.Utilities.RENVATECUtils
Imports System.Xml

''' <summary>
''' Provides import sources for Delimited files
''' </summary>
''' <remarks>Implements the IImportSourceProvider interface to provide
''' import capabilities for Delimited import sources</remarks>
Public Class DelimitedImportSourceProvider
    Implements IImportSourceProvider, IDisposable


    'Private Variables
    Private _newPath As String
    ''' <summary>
    ''' Source file path. Validate checks that it exists, Open reads it, SourceSummary shows it, and
    ''' Dispose moves or archives the file at this path.
    ''' </summary>
    Private _path As String
    Private _delimiter As String
    Private _hasHeaderRecord As Boolean
    ''' <summary>
    ''' Maps column names to positions, ignoring case. The mapper fills it first, then the header
    ''' parse and every ReadNextRow call use the same instance.
    ''' </summary>
    Private _mapping As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Replaced in Open on each call and again in PreProcessSourceFile. Close disposes it but
    ''' leaves the field set.
    ''' </summary>
    Private _streamReader As StreamReader
    Private _importSourceMapper As IImportMapProvider
    Private _currentObject As IImportable
    Private _processLog As New List(Of String)
    Private _valid As Boolean
    ''' <summary>
    ''' Raised by one on every MoveNext, including rows that fail, so record numbers never skip. It
    ''' is also passed to ReadNextRow.
    ''' </summary>
    Private _recordCounter As Integer = 0
    Private _logLevel As ImportService.ImportLoggingLevel
    Private _taskController As RENVATEC.Utilities.ITaskController
    Private _archiveSourceFile As Boolean
    Private _externalValidator As IValidator
    Private _dataImportTask As DataImportTask
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    Private _mostRecentRawRecord As String = Nothing
    ''' <summary>
    ''' Keeps the "Import source opened" message to the first Open, so a Reset does not log it
    ''' again.
    ''' </summary>
    Private _isAlreadyOpened As Boolean = False
    ''' <summary>
    ''' Read only by Dispose. When MoveSourceFile is also True, this flag wins over archiving.
    ''' </summary>
    Private _moveSourceFileForReprocess As Boolean = False
    ''' <summary>
    ''' When False, Dispose leaves the source file where it is, whatever the other two flags say.
    ''' </summary>
    Private _moveSourceFile As Boolean = True

    Public Property NewPath() As String Implements IImportSourceProvider.NewPath
        Get
            Return _newPath
        End Get
        Set(ByVal value As String)
            _newPath = value
        End Set
    End Property

    Public Property Path() As String Implements IImportSourceProvider.Path
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
        End Set
    End Property

    Public Property Delimiter() As String
        Get
            Return _delimiter
        End Get
        Set(ByVal value As String)
            _delimiter = value
        End Set
    End Property

    Public Property HasHeaderRecord() As Boolean
        Get
            Return _hasHeaderRecord
        End Get
        Set(ByVal value As Boolean)
            _hasHeaderRecord = value
        End Set
    End Property

    Public Property ImportSourceMapper() As IImportMapProvider
        Get
            Return _importSourceMapper
        End Get
        Set(ByVal value As IImportMapProvider)
            _importSourceMapper = value
        End Set
    End Property

    Public Property ExternalValidator() As IValidator
        Get
            Return _externalValidator
        End Get
        Set(ByVal value As IValidator)
            _externalValidator = value
        End Set
    End Property

    ''' <summary>
    ''' Every field is assigned before Validate runs, because each log call reads
    ''' _masterAudit.AuditID and _auditLog. When validation fails, the mapping is not initialised
    ''' and no reader is created.
    ''' </summary>
    Public Sub New(ByVal path As String, ByVal delimiter As String, ByVal hasHeaderRecord As Boolean, ByVal importSourceMapper As IImportMapProvider, ByVal externalValidator As IValidator, ByVal taskController As RENVATEC.Utilities.ITaskController, ByVal dataImportTask As DataImportTask, ByVal masterAudit As AuditItem, ByVal auditLog As AuditDataImportList, Optional ByVal logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic, Optional ByVal archiveSourceFile As Boolean = True)
        Me.Path = path
        Me.Delimiter = delimiter
        Me.HasHeaderRecord = hasHeaderRecord
        Me.ImportSourceMapper = importSourceMapper
        Me.LogLevel = logLevel
        _taskController = taskController
        _archiveSourceFile = archiveSourceFile
        _externalValidator = externalValidator
        _dataImportTask = dataImportTask
        _masterAudit = masterAudit
        _auditLog = auditLog
        Validate()
        If Me.IsValid Then
            ' The mapper fills _mapping before Open, so the header parse and every later row read
            ' start from these positions.
            _importSourceMapper.InitialisePositionMapping(_mapping)
            Me.Open()
        End If
    End Sub
    ''' <summary>
    ''' Returns the last raw record read from the file
    ''' </summary>
    ''' <remarks>This can be used in error handling to log an entry that 
    ''' contained invalid data or characters</remarks>
    Public ReadOnly Property MostRecentRawRecord() As String
        Get
            Return (_mostRecentRawRecord)
        End Get
    End Property

    ''' <summary>
    ''' Does nothing when no reader was ever created, which is the case when validation failed in
    ''' the constructor.
    ''' </summary>
    Public Sub Close() Implements IImportSourceProvider.Close
        If _streamReader IsNot Nothing Then
            _streamReader.Close()
            _streamReader.Dispose()
        End If
    End Sub


    Public ReadOnly Property IsValid() As Boolean Implements IImportSourceProvider.IsValid
        Get
            Return _valid
        End Get
    End Property

    ''' <summary>
    ''' Private, yet it implements the interface member, so callers can still reach it through
    ''' IImportSourceProvider. Reset also calls it.
    ''' </summary>
    Private Sub Open() Implements IImportSourceProvider.Open
        Try
            ImportService.LogEvent(String.Format("Preparing Delimited Import Source"), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.StatusChanged, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, AuditDataImport.eImportCategory.Unknown, AuditDataImport.eImportAuditStatus.StatusChanged, AuditDataImport.eImportStage.Unknown, String.Format("Preparing Delimited Import Source")), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            ' A fresh reader on each call means Reset starts again at the first line of the file.
            _streamReader = New StreamReader(Me._path)
            If Not _isAlreadyOpened Then
                ImportService.LogEvent(String.Format("Import source opened: {0}", _path), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.StatusChanged, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, AuditDataImport.eImportCategory.Unknown, AuditDataImport.eImportAuditStatus.StatusChanged, AuditDataImport.eImportStage.Unknown, String.Format("Import source opened: {0}", _path)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                _isAlreadyOpened = True
            End If
            Dim line As String = _streamReader.ReadLine
            ' For an empty file or an empty first line, no header is parsed and no checks run. The
            ' reader stays just past that line.
            If Not String.IsNullOrEmpty(line) Then
                Dim row() As String = (DelimitedImportHelper.ParseRow(line, Me.Delimiter, Chr(34), Nothing))
                If HasHeaderRecord Then
                    If _dataImportTask IsNot Nothing AndAlso _dataImportTask.PreprocessWithXSLT Then

                        ' This consumes the rest of the stream and swaps _streamReader for a
                        ' reader over the transformed output. The next ReadLine therefore reads
                        ' from the transformed data, not from the file.
                        PreProcessSourceFile(row)
                        'Once a source file has been preprocessed, the pointer to the first row will be (or should be) the second record in the preprocessed file(header at 0), set the header accordingly
                        'also set counter to 0. 
                        line = _streamReader.ReadLine
                        Me._recordCounter = 0
                        ' The header is parsed again from the transformed stream, so _mapping
                        ' follows the transformed columns rather than the original header.
                        row = DelimitedImportHelper.ParseRow(line, Me.Delimiter, Chr(34), Nothing)
                    End If

                    DelimitedImportHelper.ParseHeader(row, _mapping, Me._processLog, _logLevel, _taskController, _masterAudit, _auditLog, _externalValidator)
                Else
                    If _dataImportTask IsNot Nothing AndAlso _dataImportTask.PreprocessWithXSLT Then
                        ImportService.LogEvent(String.Format("Import source cannot be transformed if it has no header row."), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, AuditDataImport.eImportCategory.Unknown, AuditDataImport.eImportAuditStatus.Error, AuditDataImport.eImportStage.Unknown, String.Format("Import source cannot be transformed if it has no header row.")), _auditLog, ImportService.ImportLoggingLevel.Basic, "")

                        ' Only marks the source invalid. The header check and the reopen below
                        ' still run.
                        _valid = False
                    End If
                    ' A True result means the first row looks like a header even though none was
                    ' declared. This is logged as an error and the source is marked invalid.
                    If DelimitedImportHelper.ValidateNoHeaderExists(row, _mapping) Then
                        ImportService.LogEvent(String.Format("Import Record has a header row. Check the ""Contains header record"" checkbox and try again"), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, AuditDataImport.eImportCategory.Unknown, AuditDataImport.eImportAuditStatus.Error, AuditDataImport.eImportStage.Unknown, String.Format("Import Record has a header row. Check the ""Contains header record"" checkbox and try again")), _auditLog, ImportService.ImportLoggingLevel.Basic, "")

                        _valid = False
                    End If
                    ' Reopening rewinds to the first line, so MoveNext returns the row just
                    ' inspected as data. Without this, the first record would be skipped.
                    Me.Close()
                    _streamReader = New StreamReader(Me._path)

                End If
            End If
        Catch ex As Exception
            ' Any failure in opening, reading or parsing marks the whole source invalid. Details
            ' go to the logs, not to the caller.
            _valid = False
            ImportService.LogEvent(String.Format("Error opening import source with message : {0}", ex.Message), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, AuditDataImport.eImportCategory.Unknown, AuditDataImport.eImportAuditStatus.Error, AuditDataImport.eImportStage.Unknown, String.Format("Error opening import source with message : {0}", ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
        End Try
    End Sub

    ''' <summary>
    ''' The setter copies the entries logged so far onto the end of the supplied list and then
    ''' adopts that list, so earlier messages move with it. Passing Nothing throws.
    ''' </summary>
    Public Property ProcessLog() As List(Of String) Implements IImportSourceProvider.ProcessLog
        Get
            Return _processLog
        End Get
        Set(ByVal value As List(Of String))
            value.AddRange(_processLog)
            _processLog = value
        End Set
    End Property


    Public ReadOnly Property SourceType() As Services.ImportService.ImportSourceType Implements IImportSourceProvider.SourceType
        Get
            Return Services.ImportService.ImportSourceType.Delimited
        End Get
    End Property

    Public Property LogLevel() As Services.ImportService.ImportLoggingLevel Implements IImportSourceProvider.LogLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As Services.ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Property MoveSourceFileForReprocess() As Boolean Implements IImportSourceProvider.MoveSourceFileForReprocess
        Get
            Return _moveSourceFileForReprocess
        End Get
        Set(value As Boolean)
            _moveSourceFileForReprocess = value
        End Set
    End Property

    Public Property MoveSourceFile() As Boolean Implements IImportSourceProvider.MoveSourceFile
        Get
            Return _moveSourceFile
        End Get
        Set(value As Boolean)
            _moveSourceFile = value
        End Set
    End Property

    Public ReadOnly Property SourceSummary() As String Implements IImportSourceProvider.SourceSummary
        Get
            Return String.Format("Delimited | Source: {0}", _path)
        End Get
    End Property

    Public Property AuditLog() As Brinofen.BusinessObjects.AuditDataImportList Implements IImportSourceProvider.AuditLog
        Get
            Return _auditLog
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Property MasterAudit() As Brinofen.BusinessObjects.AuditItem Implements IImportSourceProvider.MasterAudit
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditItem)
            _masterAudit = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the instance itself, so every enumeration shares one reader and one position. Two
    ''' loops over the same provider would take rows from each other.
    ''' </summary>
    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me
    End Function

    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of Brinofen.BusinessObjects.IImportable) Implements System.Collections.Generic.IEnumerable(Of Brinofen.BusinessObjects.IImportable).GetEnumerator
        Return Me

    End Function

    Private ReadOnly Property Current1() As Object Implements System.Collections.IEnumerator.Current
        Get
            Return Me.Current
        End Get
    End Property

    ''' <summary>
    ''' Returns False only when the reader is at end of stream. Otherwise every row gives a record,
    ''' even one that could not be read, so a loop runs once per remaining line.
    ''' </summary>
    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        If _streamReader.EndOfStream Then
            Return False
        Else
            Try
                Dim imported As Dictionary(Of String, Object) = (DelimitedImportHelper.ReadNextRow(Me._streamReader, Me._mapping, Me.Delimiter,
                           Me._recordCounter, Me._processLog, Me._logLevel, _taskController, _masterAudit, _auditLog, _mostRecentRawRecord))

                If imported Is Nothing Then
                    ' When ReadNextRow returns Nothing, an empty record flagged with a wrong field
                    ' count stands in for the row, so the row is still counted and numbered.
                    Me._currentObject = (_importSourceMapper.CreateEmptyRecord)
                    Me._currentObject.FieldCountCorrect = False
                Else
                    Me._currentObject = (_importSourceMapper.CreateRecord(imported))
                End If
                ' Numbering starts at 1 for the first row MoveNext reads. A header line is
                ' consumed in Open, so the first data row is record 1 either way.
                Me._recordCounter += 1
                Me._currentObject.RecordNumber = (Me._recordCounter)
            Catch ex As Exception
                ImportService.LogEvent(String.Format("Error reading next record with message : {0}. Returning an empty Object instead.", ex.Message), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, AuditDataImport.eImportCategory.Unknown, AuditDataImport.eImportAuditStatus.Error, AuditDataImport.eImportStage.Unknown, String.Format("Error reading next record with message : {0}. Returning an empty Object instead.", ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                ' Records created after an exception are marked with a wrong field count.
                Me._currentObject = (_importSourceMapper.CreateEmptyRecord)
                Me._currentObject.FieldCountCorrect = False
                Me._recordCounter += 1
                Me._currentObject.RecordNumber = (Me._recordCounter)
            Finally
                ' Because this sits in Finally, the result is True even after the Catch branch has
                ' built an empty record.
                MoveNext = True
            End Try
        End If
    End Function

    ''' <summary>
    ''' Open runs the header parse, and any XSLT step, again from the start of the file.
    ''' _recordCounter keeps its value unless the XSLT path sets it to 0. Validate is not repeated.
    ''' </summary>
    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        Me.Close()
        Me.Open()
    End Sub

#Region "Private"
    Public ReadOnly Property Current() As IImportable Implements System.Collections.Generic.IEnumerator(Of IImportable).Current
        Get
            Return _currentObject
        End Get
    End Property

    ''' <summary>
    ''' The only check is whether the file exists. Format problems are found later in Open.
    ''' </summary>
    Private Sub Validate()
        Me._valid = True
        If Not IO.File.Exists(Me.Path) Then
            ImportService.LogEvent(String.Format("Source file {0} not found", Me.Path), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, AuditDataImport.eImportCategory.Unknown, AuditDataImport.eImportAuditStatus.Error, AuditDataImport.eImportStage.Unknown, String.Format("Source file {0} not found", Me.Path)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            Me._valid = False
        End If
        If Me._valid Then
            ImportService.LogEvent(String.Format("Source File {0} successfully validated", Me.Path), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.StatusChanged, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, AuditDataImport.eImportCategory.Unknown, AuditDataImport.eImportAuditStatus.StatusChanged, AuditDataImport.eImportStage.Unknown, String.Format("Source File {0} successfully validated", Me.Path)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
        End If
    End Sub

    ''' <summary>
    ''' The helper turns the rows left in the reader into an XML string keyed by the header names.
    ''' That string is loaded into an XmlDocument and passed through the task's XSLT list by
    ''' ImportService. On any error the source is marked invalid and the message is logged.
    ''' </summary>
    Private Sub PreProcessSourceFile(ByVal header() As String)
        Try
            Dim transformedXML As String = DelimitedImportHelper.TransformToXMLStream(_streamReader, header, Delimiter, _processLog, _logLevel, _taskController, _masterAudit, _auditLog)
            Dim xml As New XmlDocument
            xml.LoadXml(transformedXML)
            Dim newFile As MemoryStream = ImportService.TransformSourceFile(_dataImportTask.DataImportXSLTList, xml)
            _streamReader.Close()
            ' True tells StreamReader to detect the encoding from any byte order mark in the
            ' transformed stream.
            _streamReader = New StreamReader(newFile, True)
        Catch ex As Exception
            _valid = False
            ImportService.LogEvent(String.Format("Error transforming file with XSLT: {0}", ex.Message), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, AuditDataImport.eImportCategory.Unknown, AuditDataImport.eImportAuditStatus.Error, AuditDataImport.eImportStage.Unknown, String.Format("Error transforming file with XSLT: {0}", ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")

        End Try
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Set at the end of the first Dispose call, so later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.Close()
                ' Only an explicit Dispose (disposing True) moves or archives the file, and only
                ' after Close has released it. NewPath gets the returned location; if no move
                ' happens, it keeps its previous value.
                If MoveSourceFile Then
                    If MoveSourceFileForReprocess Then
                        _newPath = ManageFiles.MoveFileToProcessedDirectory(_path)
                    ElseIf _archiveSourceFile Then
                        ' Archives into a year-based folder under "Archive", using the
                        ' timestamped, no-extension name style that ManageFiles provides.
                        _newPath = ManageFiles.ArchiveFile(_path, ManageFiles.ArchiveFolderStyle.Year, ManageFiles.ArchiveFileNameStyle.TimeStampNoExtension, "Archive")
                    End If

                End If

            End If

        End If
        ' Set whether or not disposing was True, so a later explicit Dispose would not close the
        ' reader or move the file.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region


End Class
