Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A scheduled data import: what it imports and from where (ImportSourceType 3 XML, 4 EDI, 5 delimited
    ''' cross-tab, ...), how the source is read, which source mappings apply, and where its audit log goes.
    ''' </summary>
    Public Class DataImportTask

        Public Property TaskNameId As Integer
        Public Property TaskName As String
        Public Property ImportType As Global.Brinofen.Services.ImportService.ImportType
        ''' <summary>
        ''' Kept as a plain Integer, unlike ImportType and AuditLogLevel, which the reader
        ''' constructor casts to ImportService enums; no range is checked.
        ''' </summary>
        Public Property ImportSourceType As Integer
        Public Property AuditLogLevel As Global.Brinofen.Services.ImportService.ImportLoggingLevel
        Public Property ImportMapSourceSystemID As Long
        Public Property ImportEntityID As Long
        ''' <summary>
        ''' The ImportMap Boolean flags come from independent columns, so any combination can be
        ''' set; none of them is checked against ImportMapSourceSystemID or ImportEntityID here.
        ''' </summary>
        Public Property ImportMapEmployee As Boolean
        Public Property ImportMapJob As Boolean
        Public Property ImportMapEntity As Boolean
        Public Property ImportMapItem As Boolean
        Public Property ImportMapItemGroup As Boolean
        Public Property ImportMapItemSubGroup As Boolean
        Public Property ImportMapSalesItem As Boolean
        Public Property ImportMapSalesItemGroup As Boolean
        Public Property ImportMapSalesItemDepartment As Boolean
        Public Property ImportMapSalesItemCategory As Boolean
        ''' <summary>
        ''' SourceFolder and SourceFileName are kept apart as read; nothing here joins them into a
        ''' path or checks that it exists.
        ''' </summary>
        Public Property SourceFolder As String
        Public Property SourceFileName As String
        Public Property ValidationMode As Boolean
        Public Property PreprocessWithXSLT As Boolean
        Public Property CSVFileSource As Boolean
        Public Property Header As String
        ''' <summary>
        ''' A String, so it may be Nothing, empty or longer than one character; this class does not
        ''' check it.
        ''' </summary>
        Public Property DelimitedDelimiter As String
        Public Property DelimitedIncludesHeader As Boolean
        Public Property EdiMapping As Integer
        ''' <summary>
        ''' AuditLogFolder and AuditLogFileName are likewise kept as two strings, not joined here.
        ''' </summary>
        Public Property AuditLogFolder As String
        Public Property AuditLogFileName As String
        ''' <summary>
        ''' Created empty with each task; neither constructor fills it, so the XSLT scripts must be
        ''' added separately, whatever PreprocessWithXSLT holds.
        ''' </summary>
        Public Property DataImportXSLTList As New List(Of DataImportXSLT)

        ''' <summary>
        ''' Leaves every property at its type's default and the XSLT list empty, for a task built in
        ''' code.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies the reader's current row into the task, one column per property by name; it never
        ''' calls Read, so the caller must already have moved the reader onto a row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ' Every call passes Nothing as its third argument; as the requested type that is 0 for
            ' Integer and Long, False for Boolean and a null reference for String.
            TaskNameId = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "TaskNameId", Nothing)
            TaskName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TaskName", Nothing)
            ' Read as an Integer and cast to the ImportService enum; CType does not check that the
            ' number names a member, so an unknown value is kept as a bare number.
            ImportType = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ImportType", Nothing), Global.Brinofen.Services.ImportService.ImportType)
            ImportSourceType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ImportSourceType", Nothing)
            ' Cast the same way as ImportType, so any stored number is accepted.
            AuditLogLevel = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "AuditLogLevel", Nothing), Global.Brinofen.Services.ImportService.ImportLoggingLevel)
            ImportMapSourceSystemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportMapSourceSystemID", Nothing)
            ImportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportEntityID", Nothing)
            ImportMapEmployee = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ImportMapEmployee", Nothing)
            ImportMapJob = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ImportMapJob", Nothing)
            ImportMapEntity = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ImportMapEntity", Nothing)
            ImportMapItem = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ImportMapItem", Nothing)
            ImportMapItemGroup = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ImportMapItemGroup", Nothing)
            ImportMapItemSubGroup = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ImportMapItemSubGroup", Nothing)
            ImportMapSalesItem = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ImportMapSalesItem", Nothing)
            ImportMapSalesItemGroup = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ImportMapSalesItemGroup", Nothing)
            ImportMapSalesItemDepartment = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ImportMapSalesItemDepartment", Nothing)
            ImportMapSalesItemCategory = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ImportMapSalesItemCategory", Nothing)
            SourceFolder = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SourceFolder", Nothing)
            SourceFileName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SourceFileName", Nothing)
            ValidationMode = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ValidationMode", Nothing)
            PreprocessWithXSLT = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "PreprocessWithXSLT", Nothing)
            CSVFileSource = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "CSVFileSource", Nothing)
            Header = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Header", Nothing)
            DelimitedDelimiter = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DelimitedDelimiter", Nothing)
            DelimitedIncludesHeader = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "DelimitedIncludesHeader", Nothing)
            ' Copied as a plain Integer; the number is not cast to any mapping type here.
            EdiMapping = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "EdiMapping", Nothing)
            AuditLogFolder = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AuditLogFolder", Nothing)
            AuditLogFileName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AuditLogFileName", Nothing)
        End Sub

    End Class

End Namespace
