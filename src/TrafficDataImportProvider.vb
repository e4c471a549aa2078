' Imports one traffic count record at a time. A record is inserted when no row yet exists for its
' entity, business day and reading minutes, and the existing row is updated otherwise. The
' constructor sets the logging level and task controller, but the master audit and audit log come
' only through their properties, so callers must assign them before calling Import. Each insert or
' update then produces exactly one ImportService.LogEvent call. That call carries the message, the
' process log, the task controller and an audit entry tied to the master audit's AuditID.
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects

Public Class TrafficDataImportProvider
    Inherits ImportProviderBase

#Region "Member Variables"

    ''' <summary>
    ''' Every per-record audit entry is linked through this item's AuditID; it is Nothing until
    ''' MasterAudit is set, and Import then fails with a null reference.
    ''' </summary>
    Private _masterAudit As AuditItem
    ''' <summary>
    ''' This is handed to LogEvent alongside each per-record audit entry and stays Nothing until
    ''' AuditLog is assigned.
    ''' </summary>
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' The list is created with the object, so ProcessLog is usable without ever being assigned.
    ''' </summary>
    Private _processLog As New List(Of String)
    ''' <summary>
    ''' Basic is only a fallback; the constructor always overwrites it.
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    'MX-I111 02/27/2015
    'Desc: Passing a reference to the parent task into the Provider.
    Private _taskController As ITaskController

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Neither audit object is taken here, so MasterAudit and AuditLog must be set before the first
    ''' Import.
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        _logLevel = logLevel
        _taskController = taskController

    End Sub

#End Region

#Region " Properties "

    'MX-I118 02/25/2015
    'Desc: Implement the abstract class
    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    'MX-I118 02/25/2015
    'Desc: Implement the abstract class
    Public Overrides Property ProcessLog() As List(Of String)
        Get
            ' This returns the same list instance that is passed to LogEvent, so a caller holding
            ' it sees any entries written during import.
            Return _processLog
        End Get
        Set(ByVal value As List(Of String))
            ' Replacing the list mid-import sends later events to the new list only; earlier
            ' entries stay in the old one.
            _processLog = value
        End Set
    End Property

    'MX-I118 02/25/2015
    'Desc: Implement the abstract class
    Public Overrides Property AuditLog() As AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    'MX-I118 02/25/2015
    'Desc: Implement the abstract class
    Public Overrides Property MasterAudit() As AuditItem
        Get
            ' The AuditID of this item is read once for every imported record.
            Return _masterAudit
        End Get
        Set(ByVal value As AuditItem)
            _masterAudit = value
        End Set
    End Property

#End Region

#Region " Methods "

    'MX-I118 02/26/2015
    'Desc: Must have a method because of the abstract class.
    Public Overrides Sub Import(importRecord As IImportable)

        'All the providers will use this pattern whereby the 
        'abstract methods will wrap around a strongly types call

        Dim importrecord_object As TrafficDataImport = CType(importRecord, TrafficDataImport)

        ' The CType above throws InvalidCastException for any record that is not a
        ' TrafficDataImport, before any database work happens.
        ImportInsertUpdateTrafficData(importrecord_object)

    End Sub

    'MX-I118 05/05/2015
    'Desc: Find out if there is already a traffic count item in the database, if so update it to
    'reflect the new data, or if not insert it. 
    Private Sub ImportInsertUpdateTrafficData(ByVal importRecord As TrafficDataImport)

        Dim trafficDataImport_item As TrafficDataImport = importRecord

        ' The key is entity ID, business day and reading minutes; traffic count is not part of it.
        ' For example, two records for entity 5 on the same day at 480 minutes with counts 12 then
        ' 15: the first inserts, the second finds that row and sets it to 15.
        If Not TrafficDataService.CheckIfTrafficDataExists(trafficDataImport_item.EntityID, trafficDataImport_item.BusinessDay, trafficDataImport_item.ReadingMinutes) Then
            ' The value returned by the insert is not checked, so the success event below is
            ' logged whatever the insert returns.
            TrafficDataService.TrafficData_Insert(
                trafficDataImport_item.EntityID,
                trafficDataImport_item.BusinessDay,
                trafficDataImport_item.ReadingMinutes,
                trafficDataImport_item.TrafficCount)
            ' The message shows the store number rather than the entity ID. The same text is built
            ' twice, once for the event and once for the audit entry, so any wording change must
            ' be made in both places. The event title uses the current UTC time.
            ImportService.LogEvent(String.Format("Import Record #{0}: Traffic Data Item Inserted. (Store Number : {1}, Business Day : {2}, Reading Minutes : {3}, Traffic Count : {4}.)", _
                                                 trafficDataImport_item.RecordNumber, _
                                                 trafficDataImport_item.StoreNumber, _
                                                 trafficDataImport_item.BusinessDay, _
                                                 trafficDataImport_item.ReadingMinutes, _
                                                 trafficDataImport_item.TrafficCount), _
                                   String.Format("Traffic Data Import on {0}", DateTime.UtcNow.ToString), _
                                   ImportService.ImportEvent.Import, _
                                   _processLog, _logLevel, _taskController, _
                                   New AuditDataImport(0, _masterAudit.AuditID, trafficDataImport_item.RecordNumber, ImportService.ImportType.TrafficData, ImportService.ImportDataSource.MXTLogLoader, ImportService.ImportStatus.Success, String.Format("Import Record #{0}: Traffic Data Item Inserted. (Store Number : {1}, Business Day : {2}, Reading Minutes : {3}, Traffic Count : {4}.)", _
                                                                                                                                                                                                                                           trafficDataImport_item.RecordNumber, _
                                                                                                                                                                                                                                           trafficDataImport_item.StoreNumber, _
                                                                                                                                                                                                                                           trafficDataImport_item.BusinessDay, _
                                                                                                                                                                                                                                           trafficDataImport_item.ReadingMinutes, _
                                                                                                                                                                                                                                           trafficDataImport_item.TrafficCount)), _
                                   _auditLog, ImportService.ImportLoggingLevel.Basic, "")
        Else
            ' This branch mirrors the insert path; its return value is likewise not checked.
            TrafficDataService.TrafficData_Update(
                trafficDataImport_item.EntityID,
                trafficDataImport_item.BusinessDay,
                trafficDataImport_item.ReadingMinutes,
                trafficDataImport_item.TrafficCount)
            ' This differs from the insert logging only in the word "Updated" and in
            ' ImportStatus.Updated for the audit entry, so the audit log separates new rows from
            ' overwritten ones.
            ImportService.LogEvent(String.Format("Import Record #{0}: Traffic Data Item Updated. (Store Number : {1}, Business Day : {2}, Reading Minutes : {3}, Traffic Count : {4}.)", _
                                                 trafficDataImport_item.RecordNumber, _
                                                 trafficDataImport_item.StoreNumber, _
                                                 trafficDataImport_item.BusinessDay, _
                                                 trafficDataImport_item.ReadingMinutes, _
                                                 trafficDataImport_item.TrafficCount), _
                                   String.Format("Traffic Data Import on {0}", DateTime.UtcNow.ToString), _
                                   ImportService.ImportEvent.Import, _
                                   _processLog, _logLevel, _taskController, _
                                   New AuditDataImport(0, _masterAudit.AuditID, trafficDataImport_item.RecordNumber, ImportService.ImportType.TrafficData, ImportService.ImportDataSource.MXTLogLoader, ImportService.ImportStatus.Updated, String.Format("Import Record #{0}: Traffic Data Item Updated. (Store Number : {1}, Business Day : {2}, Reading Minutes : {3}, Traffic Count : {4}.)", _
                                                                                                                                                                                                                                           trafficDataImport_item.RecordNumber, _
                                                                                                                                                                                                                                           trafficDataImport_item.StoreNumber, _
                                                                                                                                                                                                                                           trafficDataImport_item.BusinessDay, _
                                                                                                                                                                                                                                           trafficDataImport_item.ReadingMinutes, _
                                                                                                                                                                                                                                           trafficDataImport_item.TrafficCount)), _
                                   _auditLog, ImportService.ImportLoggingLevel.Basic, "")
        End If

        ' Clearing this local reference does not affect the record object held by the caller.
        trafficDataImport_item = Nothing

    End Sub

#End Region

End Class
