' Imports one inventory item group row as an upsert keyed on the group code. An existing group
' gets its description overwritten; otherwise a new group is built from the code and description.
' The caller supplies the logging state through the constructor and the overridden properties.
' Each successful write adds one log line and one audit row under the master audit's id. An insert
' that the service reports as failed raises an exception before anything is logged.
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports Brinofen.Services.Interfaces
Imports Brinofen.Core.Services
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Inventory.Services.Interfaces
Public Class InventoryItemGroupImportProvider
    Inherits ImportProviderBase

#Region "Member variables"
    ''' <summary>
    ''' the master audit
    ''' </summary>
    Dim _masterAudit As AuditItem
    ''' <summary>
    ''' The audit log
    ''' </summary>
    Dim _auditLog As AuditDataImportList
    ''' <summary>
    ''' The process log
    ''' </summary>
    Private _processLog As New List(Of String)
    ''' <summary>
    ''' The log level
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    ''' <summary>
    ''' The task controller for running in the task engine mode
    ''' </summary>
    Private _taskController As RENVATEC.Utilities.ITaskController
#End Region

#Region "Constructor "
    ''' <summary>
    ''' Constructor
    ''' Instnatiate a new provider object with the given logging level
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        ' The stored level goes to every LogEvent call alongside the fixed Basic level of each
        ' event.
        _logLevel = logLevel
        _taskController = taskController
    End Sub
#End Region

#Region "Public properties"

    ''' <summary>
    ''' The log level
    ''' </summary>
    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    ''' <summary>
    ''' The process log
    ''' </summary>
    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            ' The setter swaps the list itself, so entries for later records land in the new list.
            _processLog = value
        End Set
    End Property

    ''' <summary>
    ''' The data import audit log
    ''' </summary>
    Public Overrides Property AuditLog() As Brinofen.BusinessObjects.AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property


    ''' <summary>
    ''' gets or sets the master audit
    ''' </summary>
    Public Overrides Property MasterAudit() As Brinofen.BusinessObjects.AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditItem)
            ' Must be set before Import, because both branches read _masterAudit.AuditID when
            ' building the audit row.
            _masterAudit = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Import the given import record
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        ' CType throws InvalidCastException unless the record is an InventoryItemGroupImport.
        Dim tmpImportRecord As InventoryItemGroupImport = CType(importRecord, InventoryItemGroupImport)
        ImportInsertUpdateInventoryItemGroup(tmpImportRecord)
    End Sub


    ''' <summary>
    '''  Import the inventory item group
    ''' </summary>
    Private Sub ImportInsertUpdateInventoryItemGroup(ByVal importRecord As InventoryItemGroupImport)
        With importRecord
            ' A lookup by code decides the branch: a stored group means update, and Nothing means
            ' insert.
            Dim itemGroup As ItemGroup = ItemGroupService.GetItemGroupByItemGroup(.ItemGroupCode)

            If Not itemGroup Is Nothing Then
                ' Only the description is replaced; the code that matched stays as it is.
                itemGroup.Description = .Description
                ItemGroupService.Update(itemGroup)

                'Log
                ImportService.LogEvent(String.Format("Import Record #{0}: Inventory Item Group Updated. ", .RecordNumber), _
                 String.Format("Inventory Item Group Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Success, _processLog, _logLevel, _taskController, _
                  New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, EntityTypeEnum.BusinessCalendar, ImportLogLevel.Basic, ImportActionEnum.Update, _
                      String.Format("Import Record #{0}: Inventory Item Group Updated. ", .RecordNumber)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            Else
                itemGroup = New ItemGroup(0, .ItemGroupCode, .Description, 0)
                ' The service signals a failed insert with -1, which is checked here.
                If ItemGroupService.Insert(itemGroup) = -1 Then
                    ' Throwing here ends the record before its log entry, so a failed insert
                    ' leaves no success line or audit row.
                    Throw New ApplicationException(String.Format("Import Record #{0}: item group could not be inserted.", .RecordNumber))
                End If

                'Log
                ImportService.LogEvent(String.Format("Import Record #{0}: Inventory Item Group Inserted. ", .RecordNumber), _
               String.Format("Inventory Item Group Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Success, _processLog, _logLevel, _taskController, _
                New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, EntityTypeEnum.BusinessCalendar, ImportLogLevel.Basic, ImportActionEnum.Insert, _
                    String.Format("Import Record #{0}: Inventory Item Group Inserted. ", .RecordNumber)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            End If
        End With
    End Sub

End Class
