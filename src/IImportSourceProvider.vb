Imports System.Collections.Generic
Imports Brinofen.BusinessObjects

''' <summary>
''' Interface for importing data from a source-file on disk.
''' </summary>
Public Interface IImportSourceProvider
    Inherits IDisposable, IEnumerable(Of IImportable), IEnumerator(Of IImportable)
    ''' <summary>
    ''' The provider is both the sequence of records and its enumerator. It is also IDisposable,
    ''' so use it in a Using block so the source is released even if reading fails. Check
    ''' IsValid before enumerating.
    ''' </summary>
    ReadOnly Property IsValid As Boolean
    ReadOnly Property SourceType As ImportService.ImportSourceType

    ''' <summary>
    ''' Referenced in the source provider (through CurrentPosition()) when an IImportable object is created.
    ''' The service controller initialises and clears this object
    ''' </summary>
    Property MasterAudit As AuditItem

    ''' <summary>
    ''' Referenced in the source provider (through CurrentPosition()) when an IImportable object is created.
    ''' The service controller initialises and clears this object
    ''' </summary>
    Property AuditLog As AuditDataImportList

    ''' <summary>
    ''' Contains process information for the import (only referenced in the importSource)
    ''' The DataImportServiceController's execution periodically clears this object
    ''' </summary>
    Property ProcessLog As List(Of String)

    ''' <summary>
    ''' Determines the frequency of logging statements in process log
    ''' </summary>
    ''' <remarks>If changing definition contact ThirdPartyServiceHandlers which listens for a select few logging messages</remarks>
    Property LogLevel As ImportService.ImportLoggingLevel

    ''' <summary>  
    ''' Opens the datasource. 
    ''' </summary>
    Sub Open()

    ''' <summary>
    ''' Closes the datasource.
    ''' </summary>
    Sub Close()

    ''' <summary>
    ''' Specifies whether to move a record that has failed to import correctly to the 'ReprocessPath' directory.
    ''' </summary>
    Property MoveSourceFileForReprocess As Boolean

    ''' <summary>
    ''' Returns a string containing a summary of the details of the source for which the provider is importing data.
    ''' </summary>
    ReadOnly Property SourceSummary As String

    ''' <summary>
    ''' Property for storing the path after a rename/move operation.  Looked up during close operations.
    ''' </summary>
    Property NewPath As String

    ''' <summary>
    ''' Specifies whether to move the file to the 'processed' folder on a successful (non-empty) import.
    ''' </summary>
    Property MoveSourceFile As Boolean

    ''' <summary>
    ''' Path is the source location. NewPath holds the location after a move and is what close
    ''' operations read, so set it whenever the file is moved.
    ''' </summary>
    Property Path As String
End Interface
