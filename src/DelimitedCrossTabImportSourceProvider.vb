' Loads a delimited cross-tab file into a grid of cells keyed by (column, row) and turns the whole
' grid into a single importable object through an IImportMapProvider. The constructor checks that
' the file exists and lets the mapper seed the header mapping. It then opens the file: every line
' is split by ParseRow and stored in _cells, and the reader is closed. When the top-left cell is
' non-empty and HasHeaderRecord is set, the mapping is rebuilt from the tagged labels down the
' first column. The class is its own enumerator: the first MoveNext builds one record dictionary
' with GetRecord, hands it to the mapper and marks the source done; Reset clears the grid and
' rereads the file, and Dispose closes it and moves or archives it.
Imports System.Text.RegularExpressions
Imports System.IO
Imports RENVATEC.Utilities.RENVATECUtils
Imports System.IO.Path
Imports System.Text
Imports Brinofen.Services.ImportService

''' <summary>
''' One instance serves as the enumerable, its enumerator and the disposable owner of the source
''' file, so enumeration state and file handling share the same fields.
''' </summary>
Public Class DelimitedCrossTabImportSourceProvider
    Implements IImportSourceProvider

    Implements IEnumerable(Of Brinofen.BusinessObjects.IImportable)

    Implements IEnumerator(Of Brinofen.BusinessObjects.IImportable)

    Implements System.IDisposable
    Private _path As String
    Public Property NewPath As String Implements IImportSourceProvider.NewPath
        Get
            Return _newPath
        End Get
        Set(value As String)
            _newPath = value
        End Set
    End Property
    Public Property Path() As String Implements IImportSourceProvider.Path
        Get
            Return _path
        End Get
        Set(value As String)
            _path = value
        End Set
    End Property
    Private _delimiter As String
    Public Property Delimiter() As String
        Get
            Return _delimiter
        End Get
        Set(value As String)
            _delimiter = value
        End Set
    End Property
    ''' <summary>
    ''' Must agree with the file: Open marks the source invalid when this flag and a non-empty
    ''' top-left cell disagree in either direction.
    ''' </summary>
    Private _hasHeaderRecord As Boolean
    Public Property HasHeaderRecord() As Boolean
        Get
            Return _hasHeaderRecord
        End Get
        Set(value As Boolean)
            _hasHeaderRecord = value
        End Set
    End Property


    ''' <summary>
    ''' The whole file as a grid: the key is (column index, row index), both zero-based, and the
    ''' value is the raw field text returned by ParseRow. GetCell(x, y) reads it back.
    ''' </summary>
    Private _cells As New Dictionary(Of KeyValuePair(Of Integer, Integer), String)
    ''' <summary>
    ''' Set by the first MoveNext whatever its outcome, so each pass yields one object; only Reset
    ''' clears it.
    ''' </summary>
    Private _done As Boolean
    ''' <summary>
    ''' Maps a header name to (header type, position within its run of that type); the type 0 to 3
    ''' comes from GetHeaderType. Names compare case-insensitively, so two labels differing only in
    ''' case collide.
    ''' </summary>
    Private _mapping As New Dictionary(Of String, KeyValuePair(Of Integer, Integer))(StringComparer.OrdinalIgnoreCase)
    Private _streamReader As StreamReader

    Private _importSourceMapper As IImportMapProvider
    Public Property ImportSourceMapper() As IImportMapProvider
        Get
            Return _importSourceMapper
        End Get
        Set(value As IImportMapProvider)
            _importSourceMapper = value
        End Set
    End Property
    Private _currentObject As BusinessObjects.IImportable

    Private _processLog As List(Of String) = New List(Of String)

    Private _valid As Boolean


    ''' <summary>
    ''' Counts MoveNext attempts and becomes the RecordNumber of the built object; Reset does not
    ''' set it back, so the object of a second pass is numbered 2.
    ''' </summary>
    Private _recordCounter As Integer = 0

    Private _logLevel As ImportLoggingLevel

    Private _taskController As RENVATEC.Utilities.ITaskController

    Private _archiveSourceFile As Boolean

    Private _externalValidator As BusinessObjects.IValidator
    Public Property ExternalValidator As BusinessObjects.IValidator
        Get
            Return _externalValidator
        End Get
        Set(value As BusinessObjects.IValidator)
            _externalValidator = value
        End Set
    End Property

    Private _masterAudit As BusinessObjects.AuditItem
    Private _auditLog As BusinessObjects.AuditDataImportList

    ''' <summary>
    ''' The order matters: Validate runs first because Open assumes the file exists. The mapper
    ''' seeds _mapping before Open, so a headerless file keeps the mapper's layout while a file with
    ''' headers replaces it in CreateCustomMapping. masterAudit must not be Nothing, since every log
    ''' call reads its AuditID, including the one Validate always makes.
    ''' </summary>
    Public Sub New(path As String, delimiter As String, hasHeaderRecord As Boolean, importSourceMapper As IImportMapProvider, externalValidator As BusinessObjects.IValidator, taskController As RENVATEC.Utilities.ITaskController, masterAudit As BusinessObjects.AuditItem, auditLog As BusinessObjects.AuditDataImportList, Optional logLevel As ImportLoggingLevel = ImportLoggingLevel.Basic, Optional archiveSourceFile As Boolean = True)
        Me.Path = path
        Me.Delimiter = delimiter
        Me.HasHeaderRecord = hasHeaderRecord
        Me.ImportSourceMapper = importSourceMapper
        Me.LogLevel = logLevel
        Me._taskController = taskController
        Me._archiveSourceFile = archiveSourceFile
        Me._externalValidator = externalValidator
        Me._masterAudit = masterAudit
        Me._auditLog = auditLog

        Validate()
        If Me.IsValid Then
            _importSourceMapper.InitialiseCrossTabPositionMapping(_mapping)
            IImportSourceProvider_Open()
        End If
    End Sub


    Private _moveSourceFile As Boolean = False
    Public Property MoveSourceFile() As Boolean Implements IImportSourceProvider.MoveSourceFile
        Get
            Return _moveSourceFile
        End Get
        Set(value As Boolean)
            _moveSourceFile = value
        End Set
    End Property

    ''' <summary>
    ''' Only closes the reader and keeps the reference; closing an already closed StreamReader again
    ''' is harmless, so Open, Reset and Dispose can each call this.
    ''' </summary>
    Public Sub Close() Implements IImportSourceProvider.Close
        If _streamReader IsNot Nothing Then
            _streamReader.Close()
        End If
    End Sub

    Public ReadOnly Property IsValid As Boolean Implements IImportSourceProvider.IsValid
        Get
            Return _valid
        End Get
    End Property

    ''' <summary>
    ''' Reads the whole file in one go and closes it again, so MoveNext and GetRecord work only from
    ''' _cells. Any exception, including a header parse failure rethrown by CreateCustomMapping, is
    ''' logged and leaves the source invalid rather than escaping.
    ''' </summary>
    Private Sub IImportSourceProvider_Open() Implements IImportSourceProvider.Open
        Try
            LogEvent(($"Preparing Cross Tab Delimited Import Source"), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportStart, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Info, AuditData.ImportAction.Validate, $"Preparing Cross Tab Delimited Import Source"), _auditLog, ImportLoggingLevel.Error, "")
            ' A fresh reader starts at the beginning of the file, which is what lets Reset rewind.
            _streamReader = New StreamReader(_path)
            ' Keeps the "opened" message to the first open, so reopening through Reset does not
            ' log it again.
            If Not _isAlreadyOpened Then
                LogEvent(($"Import source opened: {_path}"), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportStart, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Info, AuditData.ImportAction.Validate, $"Import source opened: {_path}"), _auditLog, ImportLoggingLevel.Error, "")
                _isAlreadyOpened = True
            End If
            ReadFile()
            ' Headers present and expected rebuild the mapping; present but not expected, or
            ' expected but absent, mark the source invalid. With neither, the mapping seeded by
            ' the mapper is kept.
            If FileHasHeaders() And HasHeaderRecord Then
                CreateCustomMapping()
            ElseIf FileHasHeaders() Then
                LogEvent(($"Import Record has a header row. Check the " & Chr(34) & "Contains header record" & Chr(34) & " checkbox and try again"), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportError, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Fail, AuditData.ImportAction.Validate, ($"Import Record has a header row. Check the " & Chr(34) & "Contains header record" & Chr(34) & " checkbox and try again")), _auditLog, ImportLoggingLevel.Error, "")
                _valid = False
            ElseIf HasHeaderRecord Then
                LogEvent(($"Header row expected but not found in Import Record."), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportError, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Fail, AuditData.ImportAction.Validate, $"Header row expected but not found in Import Record."), _auditLog, ImportLoggingLevel.Error, "")
                _valid = False
            End If
            Close()
        Catch ex As Exception
            _valid = False
            LogEvent(($"Error opening import source with message : {ex.Message}"), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportError, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Fail, AuditData.ImportAction.Validate, $"Error opening import source with message : {ex.Message}"), _auditLog, ImportLoggingLevel.Error, "")
        End Try
    End Sub

    Public Property ProcessLog() As List(Of String) Implements IImportSourceProvider.ProcessLog
        Get
            Return _processLog
        End Get
        Set(value As List(Of String))
            ' Entries logged before the caller supplied its list, such as those from the
            ' constructor, are appended to that list before it is adopted, so none are lost. For
            ' example, a caller list of 3 lines and an internal log of 2 gives 5, with the
            ' internal ones last. A Nothing value makes AddRange throw.
            value.AddRange(_processLog)
            _processLog = value
        End Set
    End Property

    Public ReadOnly Property SourceType As ImportSourceType Implements IImportSourceProvider.SourceType
        Get
            Return ImportSourceType.DelimitedCrossTab
        End Get
    End Property

    Public Property LogLevel() As ImportLoggingLevel Implements IImportSourceProvider.LogLevel
        Get
            Return _logLevel
        End Get
        Set(value As ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property
    Private _moveSourceFileForReprocess As Boolean = False
    Public Property MoveSourceFileForReprocess() As Boolean Implements IImportSourceProvider.MoveSourceFileForReprocess
        Get
            Return _moveSourceFileForReprocess
        End Get
        Set(value As Boolean)
            _moveSourceFileForReprocess = value
        End Set
    End Property

    Public ReadOnly Property SourceSummary As String Implements IImportSourceProvider.SourceSummary
        Get
            Return $"CrossTab | Source: {_path}"
        End Get
    End Property

    Public Property AuditLog() As BusinessObjects.AuditDataImportList Implements IImportSourceProvider.AuditLog
        Get
            Return _auditLog
        End Get
        Set(value As BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Property MasterAudit() As BusinessObjects.AuditItem Implements IImportSourceProvider.MasterAudit
        Get
            Return _masterAudit
        End Get
        Set(value As BusinessObjects.AuditItem)
            _masterAudit = value
        End Set
    End Property

#Region "Iterate Among Records"
    ''' <summary>
    ''' Returns the provider itself, so only one enumeration can be active. A second For Each finds
    ''' _done already set and yields nothing until Reset runs.
    ''' </summary>
    Function GetEnumerator() As IEnumerator(Of BusinessObjects.IImportable) Implements IEnumerable(Of BusinessObjects.IImportable).GetEnumerator
        Return Me
    End Function

    ''' <summary>
    ''' Nothing until the first MoveNext.
    ''' </summary>
    Public ReadOnly Property Current() As BusinessObjects.IImportable Implements IEnumerator(Of BusinessObjects.IImportable).Current
        Get
            Return _currentObject
        End Get
    End Property

    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Me
    End Function


    Private ReadOnly Property IEnumerator_Current() As Object Implements IEnumerator.Current
        Get
            Return Current
        End Get
    End Property


    ''' <summary>
    ''' Builds the only record of the file: the whole grid becomes one dictionary, which the mapper
    ''' turns into one importable. A failure inside GetRecord is only logged, and the partly filled
    ''' dictionary still goes to CreateRecord. A failure in the mapper falls to the outer handler,
    ''' which substitutes CreateEmptyRecord. The Finally sets _done and the call returns True unless
    ''' that fallback itself throws.
    ''' </summary>
    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext

        ' if we are done
        ' either we previously retrieved the last record
        ' or we found an error on our way
        If _done Then

            Return False

        End If
        Dim handled As Boolean


        Try
            Dim currentRecord As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            ' keep track of the number of records we are reading
            _recordCounter += 1

            Try
                ' first we read the stream of data into 
                ' the 'information record'
                ' an information record is an ordered 
                ' collection of data elements

                Me.GetRecord(currentRecord)
                ' record information taken directly from binary source
                LogEvent(($"Record #{_recordCounter} parsed."), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportStart, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Info, AuditData.ImportAction.Validate, $"Record #{_recordCounter} parsed."), _auditLog, ImportLoggingLevel.Verbose, "")

            Catch ex As Exception
                LogEvent(($"Error building IMxImportable for fileRecord #{_recordCounter} with message : {ex.Message}"), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportError, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Fail, AuditData.ImportAction.Validate, $"Error building IMxImportable for fileRecord #{_recordCounter} with message : {ex.Message}"), _auditLog, ImportLoggingLevel.Error, "")
            End Try

            ' second we apply the import map to the
            ' information record to create the business
            ' level object that is subsequently imported

            ' if we failed to parse all data elements of the 
            ' 'information record' we will hit the exception
            ' handler from here too

            _currentObject = _importSourceMapper.CreateRecord(currentRecord)
            _currentObject.RecordNumber = _recordCounter

        Catch ex As Exception
            LogEvent(($"Error reading next record with message : {ex.Message}. Returning an empty Object instead."), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportError, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Fail, AuditData.ImportAction.Validate, $"Error reading next record with message : {ex.Message}. Returning an empty Object instead."), _auditLog, ImportLoggingLevel.Error, "")
            ' in case we the object is not valid
            _currentObject = _importSourceMapper.CreateEmptyRecord()
            _currentObject.RecordNumber = _recordCounter

        Finally
            handled = True
            _done = True

        End Try

        Return handled

    End Function

    ''' <summary>
    ''' _cells must be cleared before reopening, because ReadFile uses Dictionary.Add, which throws
    ''' on a key already present. _mapping is left alone here; CreateCustomMapping clears it when it
    ''' rebuilds.
    ''' </summary>
    Public Sub Reset() Implements IEnumerator.Reset
        'do not flag for needs disposing
        Close()
        ' clear the dictionary
        _cells.Clear()
        _done = False
        ' open again to rewind the import source
        IImportSourceProvider_Open()
    End Sub

#End Region
    ''' <summary>
    ''' Reads the second character of the label, the letter inside a leading tag such as {M}Name,
    ''' and maps M, R, D and C to 0, 1, 2 and 3. A label shorter than two characters throws; any
    ''' other letter falls through to the Integer default 0.
    ''' </summary>
    Private Function GetHeaderType(header As String) As Integer
        Select Case header(1)
            Case "M"c
                'Member
                Return 0
            Case "R"c
                'Repeatable
                Return 1
            Case "D"c
                'Data Lookup
                Return 2
            Case "C"c
                'Cross tab
                Return 3
        End Select
    End Function
    ''' <summary>
    ''' Appends every remaining line as row numRows, one key per parsed field. The first row fixes
    ''' the expected width; since ParseRow returns at least one field, numColumns is zero only
    ''' before that row. A row of a different width is logged and marks the source invalid, but
    ''' reading goes on and its cells are still stored.
    ''' </summary>
    Private Sub ReadFile()
        Dim numColumns As Integer = 0
        Dim numRows As Integer = 0


        While _streamReader.EndOfStream = False

            Dim columnCount As Integer = 0
            Dim record As String = _streamReader.ReadLine()
            Dim columns() As String = ParseRow(record, Delimiter)
            For Each col As String In columns
                _cells.Add(New KeyValuePair(Of Integer, Integer)(columnCount, numRows), col)
                columnCount += 1
            Next
            If numColumns = 0 Then
                numColumns = columnCount
            ElseIf columnCount <> numColumns Then
                LogEvent(($"All rows must be the same length."), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportError, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Info, AuditData.ImportAction.Validate, $"All rows must be the same length."), _auditLog, ImportLoggingLevel.Error, "")
                _valid = False
            End If

            numRows += 1
        End While
    End Sub
    ''' <summary>
    ''' The top-left cell decides. GetCell returns Nothing for a missing cell, and Visual Basic
    ''' compares a Nothing string equal to "", so an empty file also counts as headerless.
    ''' </summary>
    Private Function FileHasHeaders() As Boolean
        Return GetCell(0, 0) <> ""
    End Function
    ''' <summary>
    ''' Finds where the cross-tab labels start: y becomes the first row whose column 0 cell begins
    ''' with {C}, and x becomes 1, the first column after the labels. Without headers it gives (0,
    ''' 0). A label shorter than three characters, or a scan past the last row when no {C} label
    ''' exists, makes Substring throw.
    ''' </summary>
    Private Sub GetOffset(ByRef x As Integer, ByRef y As Integer)
        If Not FileHasHeaders() Then
            x = 0
            y = 0
            Return
        End If
        Dim row As Integer = 0
        While GetCell(0, row).Substring(0, 3) <> "{C}"
            row += 1
        End While
        x = 1
        y = row
    End Sub
    ''' <summary>
    ''' Returns Nothing instead of throwing for a position outside the grid, which lets the header
    ''' scans stop at the edge.
    ''' </summary>
    Private Function GetCell(x As Integer, y As Integer) As String
        Dim index As New KeyValuePair(Of Integer, Integer)(x, y)
        If Not _cells.ContainsKey(index) Then Return Nothing
        Return _cells.Item(index)
    End Function

    Private Function GetRow(row As Integer) As String()
        Dim startColumn As Integer = If(FileHasHeaders(), 1, 0)
        Dim index As New KeyValuePair(Of Integer, Integer)(row, startColumn)
        Dim values As New List(Of String)
        While _cells.ContainsKey(index)
            values.Add(_cells.Item(index))
            index = New KeyValuePair(Of Integer, Integer)(row, startColumn + 1)
        End While
        Return values.ToArray
    End Function
    ''' <summary>
    ''' GetCell(0, column) reads column 0 at that row, so this walks down the first column. It stops
    ''' at the first missing or empty cell, so header labels must sit in consecutive rows from the
    ''' top.
    ''' </summary>
    Private Function GetHeadersFromFile() As String()
        Dim values As New List(Of String)
        Dim column As Integer = 0
        Dim currentCell As String = GetCell(0, column)

        While Not String.IsNullOrEmpty(currentCell)
            values.Add(currentCell)
            column += 1
            currentCell = GetCell(0, column)
        End While
        Return values.ToArray
    End Function
    ''' <summary>
    ''' Filters on the type alone; the position within the run is not consulted here.
    ''' </summary>
    Private Function GetHeadersByType(hdrtype As Integer) As String()
        Return (From hdr As String In _mapping.Keys Where _mapping(hdr).Key = hdrtype Select hdr).ToArray()
    End Function
    ''' <summary>
    ''' Returns the highest zero-based row index, not the number of rows: a five-line file gives 4.
    ''' An empty grid makes Max throw.
    ''' </summary>
    Private Function GetRowCount() As Integer
        Return _cells.Keys.Select(Function(cell) cell.Value).Max()
    End Function
    ''' <summary>
    ''' Reads the grid by header type, moving the column x right as each header is consumed. With
    ''' headers, data starts at column 1 and at row y equal to the number of mapped headers. For
    ''' example, with labels {M}A, {M}B, {R}C, {D}X, {C}Y, A and B take cells (1,5) and (2,5), and C
    ''' takes column 3 from row 5 down. X then gets every cell from column 4 rightwards for rows 5
    ''' to the last, and Y gets row 4 from column 4 rightwards.
    ''' </summary>
    Private Sub GetRecord(ByRef Record As Dictionary(Of String, Object))
        Dim x, y, offsetRow, rowStart As Integer
        If FileHasHeaders() Then
            rowStart = 1
            y = _mapping.Count
        Else
            rowStart = 0
            y = 0
            ' Skips leading rows whose first cell is present but empty. The loop stops at a
            ' missing cell, so an empty grid leaves y at 0.
            While GetCell(0, y) IsNot Nothing AndAlso GetCell(0, y) = ""
                y += 1
            End While
        End If
        x = rowStart
        'Members
        For Each hdr As String In GetHeadersByType(0)
            Dim value As String = GetCell(x, y)
            Record(hdr) = If(String.IsNullOrEmpty(value), Nothing, value)
            x += 1
        Next
        'Repeatable
        For Each hdr As String In GetHeadersByType(1)
            ' Collects every cell of column x from row y to the end, with empty strings turned
            ' into Nothing. The list follows the enumeration order of _cells.
            Record(hdr) = (From cell In _cells Where cell.Key.Key = x And cell.Key.Value >= y Select If(Not String.IsNullOrEmpty(cell.Value), cell.Value, Nothing)).ToList()
            x += 1
        Next
        'Data block
        Dim cxhdrs() As String = GetHeadersByType(2)
        Dim cols As List(Of List(Of String)) = New List(Of List(Of String))
        ' Range(y, max - y + 1) covers rows y to the last inclusive. For example, y = 5 and a
        ' highest row of 8 give rows 5 to 8, each as a list of its cells from column x rightwards.
        For Each row As Integer In Enumerable.Range(y, GetRowCount - y + 1)
            cols.Add((From cell In _cells Where cell.Key.Key >= x And cell.Key.Value = row Select If(Not String.IsNullOrEmpty(cell.Value), cell.Value, Nothing)).ToList)
        Next
        ' The whole block is stored under the first data header only. With no type 2 header this
        ' indexing throws, and the inner handler in MoveNext logs it.
        Record(cxhdrs(0)) = cols
        ' The literal passed for x goes through a temporary, so only the row of the first {C}
        ' label is kept.
        GetOffset(0, offsetRow)
        'Cross tab rows
        For Each hdr As String In GetHeadersByType(3)
            Dim members As List(Of String) = (From cell In _cells Where cell.Key.Key >= x And cell.Key.Value = offsetRow Select If(Not String.IsNullOrEmpty(cell.Value), cell.Value, Nothing)).ToList
            offsetRow += 1
            Record(hdr) = members
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds _mapping and the external validator's directives from the labels in column 0. A
    ''' label such as {R}Amount yields the name Amount and the tag {R}; the greedy replacement
    ''' removes everything from the first { to the last }. The position restarts whenever the type
    ''' changes, so {M}A, {M}B, {R}C, {M}D map to (0,0), (0,1), (1,0), (0,0). A duplicate name makes
    ''' Add throw, and the error is logged and rethrown so that Open marks the source invalid.
    ''' </summary>
    Private Sub CreateCustomMapping()
        Try
            Dim groupCount As Integer = 0
            Dim currentGroup As Integer = 0
            _mapping.Clear()
            If _externalValidator IsNot Nothing Then
                _externalValidator.ValidationDirective.Clear()
            End If

            For Each positionstring As String In GetHeadersFromFile()
                ' \G anchors the match at the start of the trimmed label, so reg.Value runs from a
                ' leading { to the last } and is empty when the label does not start with {.
                Dim reg As Match = Regex.Match(Trim(positionstring), "\G\{.*\}")

                If _externalValidator IsNot Nothing Then
                    _externalValidator.ValidationDirective.Add(New BusinessObjects.ValidationDirective(Regex.Replace(Trim(positionstring), "\{.*\}", ""), reg.Value, Nothing))
                End If

                ' The type is read from the untrimmed label, so the tag letter must be its second
                ' character.
                Dim newgroup As Integer = GetHeaderType(positionstring)
                If newgroup <> currentGroup Then
                    currentGroup = newgroup
                    groupCount = 0
                End If
                _mapping.Add(Regex.Replace(Trim(positionstring), "\{.*\}", ""), New KeyValuePair(Of Integer, Integer)(newgroup, groupCount))
                groupCount += 1
            Next
            LogEvent(("Header record succesfully parsed"), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportStart, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Info, AuditData.ImportAction.Validate, "Header record succesfully parsed"), _auditLog, ImportLoggingLevel.Basic, "")
        Catch ex As Exception
            LogEvent(("Error parsing header record with message : " & ex.Message), $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportError, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Fail, AuditData.ImportAction.Validate, "Error parsing header record with message : " & ex.Message), _auditLog, ImportLoggingLevel.Error, "")
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Only the file's existence is checked here; Open and ReadFile can later set _valid back to
    ''' False on content problems.
    ''' </summary>
    Private Sub Validate()

        _valid = True

        ' check for the presence of the source file
        If Not File.Exists(Path) Then
            LogEvent("Source file " + Path + " not found", $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportError, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Fail, AuditData.ImportAction.Validate, "Source file " + Path + " not found"), _auditLog, ImportLoggingLevel.Error, "")
            _valid = False
        End If


        If _valid Then
            LogEvent("Source File " + Path + " successfully validated", $"Data Import on {DateTime.UtcNow.ToString()}", ImportEvent.ImportStart, _processLog, _logLevel, _taskController, New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, 0, AuditData.ImportAccessLevel.Master, AuditData.ImportLogSeverity.Info, AuditData.ImportAction.Validate, "Source File " + Path + " successfully validated"), _auditLog, ImportLoggingLevel.Error, "")
        End If
    End Sub

    ''' <summary>
    ''' Parses a delimited line of text taking account of delimiter repeated within text fields
    ''' </summary>
    ''' <param name="row">The delimited line to be parsed</param>
    ''' <param name="delimiter">The delimiter to separate fields, can be any string</param>
    ''' <param name="fieldQuote">The character that identifies a text field within a row</param>
    ''' <remarks>If a text field contains the field quote character the character must be escaped by doubling it in the text field.</remarks>
    Private Function ParseRow(row As String, delimiter As String, Optional fieldQuote As Char = Chr(34)) As String()
        'Declare the return list
        Dim fields As New List(Of String)
        'Declare a stringbuilder to build the field strng
        Dim field As New StringBuilder
        Dim c As Char
        'The field quote flag identifies a text field with quotes e.g. "some, text, field" might cotain the delimiter
        Dim inTextField As Boolean = False
        ' True only at the start of a field and just after a closing quote, so a quote opens a
        ' text field only there; a quote anywhere else in a plain field is kept as text.
        Dim charCanBeFieldQuote As Boolean = True
        'This variable stores if the delimiter is more that one character long.
        Dim checkDelimiter As Boolean = (delimiter.Length > 1)
        'If the delimiter is longer than 1 character this flag indicates we are "inside" it
        Dim inDelimiter As Boolean = False
        'Incremented for every character been checked. It gets reset when it matches the length of the field.
        Dim delimiterCheckCounter As Integer = 0
        'Iterate each character in the row
        For i As Integer = 0 To row.Length - 1
            ' For example, with the delimiter || the row a||"b||c"||d yields a, b||c and d. The
            ' delimiter inside the quotes is appended as text, and the second | of each real
            ' delimiter is skipped by the inDelimiter branch.
            c = row(i)
            If charCanBeFieldQuote AndAlso (c = fieldQuote) Then
                'Lets test if the character is a field quote only in the first character in a field 
                inTextField = True
                charCanBeFieldQuote = False
            ElseIf inTextField AndAlso (c = fieldQuote) Then
                'While we are in a text field a text quote means there ae two possibilities 
                'One that we have met the quote at the end of the text field so it gets closed
                'or there is an quote in the text and it has been escaped by doubling the quote. 
                If i + 1 < row.Length AndAlso row(i + 1) = fieldQuote Then
                    ' A doubled quote inside a text field stands for one quote: one is appended
                    ' and i is moved past the second, because a Visual Basic For loop uses the
                    ' changed counter.
                    field.Append(c)
                    i += 1
                Else
                    ' A single quote ends the text field; characters after it up to the next
                    ' delimiter are appended as plain text.
                    inTextField = False
                    charCanBeFieldQuote = True
                End If
            ElseIf inTextField Then
                'If we are in a text field all the characters are just appended
                'Note that delimiters are ignored inside the text field
                field.Append(c)
                charCanBeFieldQuote = False
            ElseIf inDelimiter Then
                'We are "inside" the delimiter so lets skip
                delimiterCheckCounter += 1
                If delimiterCheckCounter = delimiter.Length Then
                    delimiterCheckCounter = 0
                    inDelimiter = False
                End If
            ElseIf i + delimiter.Length <= row.Length AndAlso row.Substring(i, delimiter.Length) = delimiter Then
                'If we meet the delimter we reset the flags and start a new fieldd
                'We also skip the required number of characters
                fields.Add(field.ToString)
                ' Setting Length to 0 empties the builder for the next field.
                field.Length = 0
                field.Capacity = 0
                charCanBeFieldQuote = True
                'If the delimiter is multiple characters we now enter the delimiter so we can start checking if we are exiting it
                If checkDelimiter Then
                    delimiterCheckCounter = 1 'This is 1 because the first meta character is already checked
                    inDelimiter = True
                End If

            Else
                charCanBeFieldQuote = False
                field.Append(c)
            End If
        Next
        ' The last field is always added, so an empty row gives one empty field and a row ending
        ' in the delimiter gives a trailing empty one; this is why ReadFile always sees at least
        ' one column.
        fields.Add(field.ToString)
        Return fields.ToArray
    End Function

#Region "IDisposable Support"

    Private disposedValue As Boolean = False ' To detect redundant calls
    Private _newPath As String
    Private _isAlreadyOpened As Boolean = False
    ''' <summary>
    ''' On explicit disposal the file is closed and then moved to the processed directory if
    ''' MoveSourceFileForReprocess is set. Otherwise it is archived when the constructor's
    ''' archiveSourceFile was True, into an Archive folder laid out by year, month and day, with the
    ''' date and time appended to the name. When neither applies the file stays where it is.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' we close any open file
                Me.Close()
                ' either move it to processed or archive directory
                If MoveSourceFileForReprocess Then
                    ManageFiles.MoveFileToProcessedDirectory(Me._path)
                Else
                    If Me._archiveSourceFile Then
                        ManageFiles.ArchiveFile(Me._path, ManageFiles.ArchiveFolderStyle.YearMonthDay, ManageFiles.ArchiveFileNameStyle.AppendDateTime, "Archive")
                    End If
                End If
            End If
        End If
        ' Set on every call, so a second Dispose neither closes nor moves the file again.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
