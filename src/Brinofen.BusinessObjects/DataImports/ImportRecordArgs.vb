Imports RENVATEC.Utilities

Namespace Global.Brinofen.BusinessObjects.DataImports

    ''' <summary>The running state of one import: its settings, log, counts, and the records sorted by outcome, keyed by entity.</summary>
    Public Class ImportRecordArgs

        Public Property ImportReference As String
        Public Property ValidationMode As Boolean
        Public Property LogLevel As Global.Brinofen.Services.ImportService.ImportLoggingLevel
        Public Property TaskController As ITaskController
        Public Property Validator As IValidator
        Public Property MasterAudit As AuditItem
        ''' <summary>
        ''' Starts empty for each instance; this class never writes to it.
        ''' </summary>
        Public Property ProcessLog As New List(Of String)
        ''' <summary>
        ''' RecordCount and SuccessCount are plain counters, not derived from the lists or
        ''' dictionaries, so callers must keep them in step.
        ''' </summary>
        Public Property RecordCount As Integer
        Public Property SuccessCount As Integer
        ''' <summary>
        ''' ImportRecordList is a separate flat list; adding to it does not fill the dictionaries.
        ''' </summary>
        Public Property ImportRecordList As New List(Of IImportable)
        ''' <summary>
        ''' Each dictionary starts empty; a key's list must be created before records are added to
        ''' it, and a Nothing key throws ArgumentNullException.
        ''' </summary>
        Public Property InsertedImportRecordDict As New Dictionary(Of Long?, List(Of IImportable))
        Public Property UpdatedImportRecordDict As New Dictionary(Of Long?, List(Of IImportable))
        Public Property SuccessImportRecordDict As New Dictionary(Of Long?, List(Of IImportable))
        Public Property FailedImportRecordDict As New Dictionary(Of Long?, List(Of IImportable))
        Public Property WarningImportRecordDict As New Dictionary(Of Long?, List(Of IImportable))

    End Class

End Namespace
