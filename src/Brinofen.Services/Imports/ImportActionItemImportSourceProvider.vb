Imports System.Xml
Imports Brinofen.BusinessObjects

''' <summary>
''' Import source read from the action items of one type due on a day. Each item's Description holds
''' its parameters as XML elements (&lt;Parameters&gt;&lt;Name&gt;value&lt;/Name&gt;...&lt;/Parameters&gt;), which the
''' map provider's action item mapping turns into record fields.
''' </summary>
Public Class ImportActionItemImportSourceProvider
    Implements IImportSourceProvider, IDisposable

    ''' <summary>
    ''' The day whose action item instances are read. Open filters on its date part only.
    ''' </summary>
    Private _asOf As Date
    Private _actionType As ActionItem.ActionType
    ''' <summary>
    ''' Supplies the field-to-element mapping and builds each record from the values read.
    ''' </summary>
    Private _importSourceMapper As IImportMapProvider
    Private _taskController As RENVATEC.Utilities.ITaskController
    ''' <summary>
    ''' Maps field name to parameter element name. It ignores case, like the Hashtable built in
    ''' ReadParameters, so field lookups match regardless of case.
    ''' </summary>
    Private _mapping As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private _instances As New List(Of ActionItemInstance)
    ''' <summary>
    ''' Starts at -1 so that the first MoveNext moves to index 0.
    ''' </summary>
    Private _position As Integer = -1
    ''' <summary>
    ''' Holds the last record built by MoveNext, which Current returns.
    ''' </summary>
    Private _currentObject As IImportable
    Private _processLog As New List(Of String)
    Private _valid As Boolean
    Private _logLevel As ImportService.ImportLoggingLevel
    ''' <summary>
    ''' Must be set before enumeration starts, because the error path in MoveNext reads its AuditID.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    Private _newPath As String
    Private _path As String
    Private _moveSourceFileForReprocess As Boolean
    Private _moveSourceFile As Boolean

    ''' <summary>
    ''' The mapping is filled and Open is called here, so the instances are loaded as soon as the
    ''' object is built.
    ''' </summary>
    Public Sub New(ByVal asOf As Date, ByVal actionType As ActionItem.ActionType, ByVal importSourceMapper As IImportMapProvider, ByVal taskController As RENVATEC.Utilities.ITaskController, Optional ByVal logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic)
        _asOf = asOf
        _actionType = actionType
        _importSourceMapper = importSourceMapper
        _taskController = taskController
        _logLevel = logLevel
        _importSourceMapper.InitialiseActionItemMapping(_mapping)
        Open()
    End Sub

    ''' <summary>Loads the instances of the action type that fall on the day.</summary>
    Public Sub Open() Implements IImportSourceProvider.Open
        ' Start and end are both the date part of asOf, so the range covers that single day.
        Dim filter As New ActionItemFilterArguments With {.ActionTypeID = CShort(_actionType), .StartDate = _asOf.Date, .EndDate = _asOf.Date}
        ' The generated instances are looked up under that same date key and copied into a list.
        _instances = ActionItemService.GenerateInstancesByActionTypeDateRange(filter)(_asOf.Date).ToList()
        ' Reopening rewinds to before the first instance.
        _position = -1
        _valid = True
    End Sub

    Public Sub Close() Implements IImportSourceProvider.Close
        ' After Close the list is empty, so MoveNext returns False until Open runs again.
        _instances.Clear()
    End Sub

    ''' <summary>The record's fields: for each mapped field, the text of the parameter element it maps to.</summary>
    Private Function ReadParameters(ByVal item As ActionItem) As Hashtable
        Dim values As New Hashtable(StringComparer.OrdinalIgnoreCase)
        Dim xml As New XmlDocument
        ' LoadXml throws on a Description that is not well-formed XML, and MoveNext catches that
        ' error.
        xml.LoadXml(item.Description)
        For Each pair As KeyValuePair(Of String, String) In _mapping
            ' The mapped name is used as an XPath relative to the root element, so "StoreNumber"
            ' selects a child of Parameters named StoreNumber. Only the first match is read.
            Dim node As XmlNode = xml.DocumentElement.SelectSingleNode(pair.Value)
            ' A missing element leaves its field out of the table entirely rather than setting it
            ' empty.
            If node IsNot Nothing Then values(pair.Key) = node.InnerText
        Next
        Return values
    End Function

    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        ' The position moves before the bounds check, so once past the end every further call
        ' returns False.
        _position += 1
        If _position >= _instances.Count Then Return False
        Try
            _currentObject = _importSourceMapper.CreateRecord(ReadParameters(_instances(_position).ActionItem))
        Catch ex As Exception
            ' A failed read still yields a record: an empty one marked with FieldCountCorrect
            ' False. Later instances go on being read, and the error is logged at Basic level
            ' without a record number.
            ImportService.LogEvent(String.Format("Error reading action item with message : {0}. Returning an empty Object instead.", ex.Message), String.Format("Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, 0, AuditDataImport.eImportCategory.Unknown, AuditDataImport.eImportAuditStatus.Error, AuditDataImport.eImportStage.Unknown, String.Format("Error reading action item with message : {0}. Returning an empty Object instead.", ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            _currentObject = _importSourceMapper.CreateEmptyRecord
            _currentObject.FieldCountCorrect = False
        End Try
        ' Record numbers are one-based: the instance at index 0 becomes Import Record #1.
        _currentObject.RecordNumber = _position + 1
        Return True
    End Function

    ''' <summary>
    ''' Only rewinds the position; it does not reload the instances or clear Current.
    ''' </summary>
    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        _position = -1
    End Sub

    Public ReadOnly Property Current() As IImportable Implements IEnumerator(Of IImportable).Current
        Get
            Return _currentObject
        End Get
    End Property

    Private ReadOnly Property Current1() As Object Implements System.Collections.IEnumerator.Current
        Get
            Return Me.Current
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of IImportable) Implements IEnumerable(Of IImportable).GetEnumerator
        ' The source is its own enumerator, so every GetEnumerator call shares one position and
        ' the items can be walked only once per Open or Reset.
        Return Me
    End Function

    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me
    End Function

    Public ReadOnly Property IsValid() As Boolean Implements IImportSourceProvider.IsValid
        Get
            Return _valid
        End Get
    End Property

    Public ReadOnly Property SourceType() As ImportService.ImportSourceType Implements IImportSourceProvider.SourceType
        Get
            Return ImportService.ImportSourceType.ImportActionItem
        End Get
    End Property

    Public ReadOnly Property SourceSummary() As String Implements IImportSourceProvider.SourceSummary
        Get
            ' Shows the action type's enum name and the full asOf value, including its time.
            Return String.Format("Action Items | Type: {0} | Date: {1}", _actionType, _asOf)
        End Get
    End Property

    Public Property ProcessLog() As List(Of String) Implements IImportSourceProvider.ProcessLog
        Get
            Return _processLog
        End Get
        Set(ByVal value As List(Of String))
            ' The entries logged so far are appended to the incoming list before it replaces the
            ' current one, so nothing already logged is lost.
            value.AddRange(_processLog)
            _processLog = value
        End Set
    End Property

    Public Property LogLevel() As ImportService.ImportLoggingLevel Implements IImportSourceProvider.LogLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Property MasterAudit() As AuditItem Implements IImportSourceProvider.MasterAudit
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As AuditItem)
            _masterAudit = value
        End Set
    End Property

    Public Property AuditLog() As AuditDataImportList Implements IImportSourceProvider.AuditLog
        Get
            Return _auditLog
        End Get
        Set(ByVal value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Property MoveSourceFileForReprocess() As Boolean Implements IImportSourceProvider.MoveSourceFileForReprocess
        Get
            Return _moveSourceFileForReprocess
        End Get
        Set(ByVal value As Boolean)
            _moveSourceFileForReprocess = value
        End Set
    End Property

    Public Property MoveSourceFile() As Boolean Implements IImportSourceProvider.MoveSourceFile
        Get
            Return _moveSourceFile
        End Get
        Set(ByVal value As Boolean)
            _moveSourceFile = value
        End Set
    End Property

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

    ''' <summary>
    ''' Dispose only empties the instance list through Close.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub

End Class
