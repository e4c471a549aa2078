' Writes one units-of-measure import record into the unit tables and logs each change. Import
' casts the record and hands it to a private routine. That routine first makes sure the from unit
' and the to unit both exist, inserting any that are missing. It then rejects a record whose two
' units are the same, and finally inserts or updates the conversion between them. Each write, and
' the rejection, goes through ImportService.LogEvent with a message and a matching audit entry
' tied to MasterAudit, using the provider's process log, log level, task controller and audit log.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic

Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports Brinofen.Services.ImportService

Public Class UnitsofMeasureImportProvider
    Inherits ImportProviderBase
#Region " Private Members "
    ''' <summary>
    ''' Parent audit whose AuditID every audit entry refers to. It is Nothing until the MasterAudit
    ''' property is set, and it must be set before Import, because each logged event reads its
    ''' AuditID.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' Starts as an empty list, so events can be appended even if ProcessLog is never assigned; the
    ''' audit log has no such default.
    ''' </summary>
    Private _processLog As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Basic is only the field default; the constructor always overwrites it with the level passed
    ''' in.
    ''' </summary>
    Private _logLevel As ImportLoggingLevel = ImportLoggingLevel.Basic
    Private _taskController As ITaskController
#End Region

#Region " Constructors "

    ''' <summary>
    ''' The log level and task controller given here are passed to every LogEvent call.
    ''' </summary>
    Sub New(ByVal logLevel As ImportLoggingLevel, ByVal taskController As ITaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub

#End Region

#Region " Extended Properties "
    Public Overrides Property LogLevel() As ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Overrides Property ProcessLog() As List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As List(Of String))
            _processLog = value
        End Set
    End Property

    Public Overrides Property AuditLog() As AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit() As AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As AuditItem)
            _masterAudit = value
        End Set
    End Property

#End Region

#Region " Import"

    ''' <summary>
    ''' The cast expects a UnitsofMeasureImport; any other IImportable fails here.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim item As UnitsofMeasureImport = CType(importRecord, UnitsofMeasureImport)
        ImportInsertUpdateUnitsofMeasureBudget(item)
    End Sub
#End Region

#Region "Private Import Functions"

    Private Sub ImportInsertUpdateUnitsofMeasureBudget(ByVal importRecord As UnitsofMeasureImport)
        Dim importItem As UnitsofMeasureImport = importRecord

        ' A missing from unit is created from its name and description. unitOfMeasureId starts at
        ' 0 and is passed to InsertUnitOfMeasure before it is shown in the log message.
        If Not UnitOfMeasureService.CheckUnitOfMeasureExists(importItem.FromUnitName) Then
            Dim unitOfMeasureId As Short
            UnitOfMeasureService.InsertUnitOfMeasure(importItem.FromUnitName, importItem.FromUnitDescription, unitOfMeasureId)
            ImportService.LogEvent(String.Format("Import Record #{0}: Unit Of Measure Item Inserted. (FromUnitName : {1}, FromUnitDescription : {2}, unitOfMeasureId : {3}.)", importItem.RecordNumber, importItem.FromUnitName, importItem.FromUnitDescription, unitOfMeasureId), String.Format("Unit Of Measure Import on {0}", DateTime.UtcNow.ToString()), ImportEvent.Information, _processLog, _logLevel, _taskController, _
                                        New AuditDataImport(0, _masterAudit.AuditID, importItem.RecordNumber, ImportAuditType.Record, AuditSuccessState.Successful, AuditAction.Add, String.Format("Import Record #{0}: Unit Of Measure Item Inserted. (FromUnitName : {1}, FromUnitDescription : {2}, unitOfMeasureId : {3}.)", importItem.RecordNumber, importItem.FromUnitName, importItem.FromUnitDescription, unitOfMeasureId)), _
                                        _auditLog, ImportLoggingLevel.Detailed, "")
        End If

        ' The to unit is checked after the from unit in the same way, so units are created even
        ' for a record that is rejected below.
        If Not UnitOfMeasureService.CheckUnitOfMeasureExists(importItem.ToUnitName) Then
            Dim unitOfMeasureId As Short
            UnitOfMeasureService.InsertUnitOfMeasure(importItem.ToUnitName, importItem.ToUnitDescription, unitOfMeasureId)
            ImportService.LogEvent(String.Format("Import Record #{0}: Unit Of Measure Item Inserted. (ToUnitName : {1}, ToUnitDescription : {2}, unitOfMeasureId : {3}.)", importItem.RecordNumber, importItem.ToUnitName, importItem.ToUnitDescription, unitOfMeasureId), String.Format("Unit Of Measure Import on {0}", DateTime.UtcNow.ToString()), ImportEvent.Information, _processLog, _logLevel, _taskController, _
                                        New AuditDataImport(0, _masterAudit.AuditID, importItem.RecordNumber, ImportAuditType.Record, AuditSuccessState.Successful, AuditAction.Add, String.Format("Import Record #{0}: Unit Of Measure Item Inserted. (ToUnitName : {1}, ToUnitDescription : {2}, unitOfMeasureId : {3}.)", importItem.RecordNumber, importItem.ToUnitName, importItem.ToUnitDescription, unitOfMeasureId)), _
                                        _auditLog, ImportLoggingLevel.Detailed, "")
        End If

        ' A conversion from a unit to itself is not stored: the event is audited with
        ' AuditSuccessState.Error, and the routine exits before touching the conversion.
        If importItem.FromUnitName = importItem.ToUnitName Then
            ImportService.LogEvent(String.Format("Import Record #{0}: Unit Item has the same from unit and to unit. (FromUnitName : {1}, ToUnitName : {2}, ConversionRate : {3}.)", importItem.RecordNumber, importItem.FromUnitName, importItem.ToUnitName, importItem.ConversionRate), String.Format("Unit Of Measure Import on {0}", DateTime.UtcNow.ToString()), ImportEvent.Information, _processLog, _logLevel, _taskController, _
                                        New AuditDataImport(0, _masterAudit.AuditID, importItem.RecordNumber, ImportAuditType.Record, AuditSuccessState.Error, AuditAction.Add, String.Format("Import Record #{0}: Unit Item has the same from unit and to unit. (FromUnitName : {1}, ToUnitName : {2}, ConversionRate : {3}.)", importItem.RecordNumber, importItem.FromUnitName, importItem.ToUnitName, importItem.ConversionRate)), _
                                        _auditLog, ImportLoggingLevel.Detailed, "")
            Exit Sub
        End If

        Dim row As DataRow
        ' GetByFromTo looks up the stored conversion for this pair of unit names; no row means the
        ' pair is new, so it is inserted with the imported rate.
        row = UnitService.GetByFromTo(importItem.FromUnitName, importItem.ToUnitName, Nothing)
        If row Is Nothing Then
            UnitService.InsertUnit(importItem.FromUnitName, importItem.ToUnitName, importItem.ConversionRate)
            ImportService.LogEvent(String.Format("Import Record #{0}: Unit Item Inserted. (FromUnitName : {1}, ToUnitName : {2}, ConversionRate : {3}.)", importItem.RecordNumber, importItem.FromUnitName, importItem.ToUnitName, importItem.ConversionRate), String.Format("Unit Of Measure Import on {0}", DateTime.UtcNow.ToString()), ImportEvent.Information, _processLog, _logLevel, _taskController, _
                                          New AuditDataImport(0, _masterAudit.AuditID, importItem.RecordNumber, ImportAuditType.Record, AuditSuccessState.Successful, AuditAction.Add, String.Format("Import Record #{0}: Unit Item Inserted. (FromUnitName : {1}, ToUnitName : {2}, ConversionRate : {3}.)", importItem.RecordNumber, importItem.FromUnitName, importItem.ToUnitName, importItem.ConversionRate)), _
                                          _auditLog, ImportLoggingLevel.Detailed, "")
        ElseIf Not CDec(row("fConversionRate")) = importItem.ConversionRate Then
            ' A write happens only when the rate differs. The fRoundTo_qty, mRoundTo_amt and
            ' sRemark values are read from the existing row and passed back as stored. Example: a
            ' stored fConversionRate of 1000 with an imported 1000 does nothing and logs nothing,
            ' while an imported 1024 updates the row and logs an Update audit.
            UnitService.Update(CLng(row("UnitID")), importItem.ConversionRate, CDbl(row("fRoundTo_qty")), CDbl(row("mRoundTo_amt")), CStr(row("sRemark")))
            ImportService.LogEvent(String.Format("Import Record #{0}: Unit Item Updated. (FromUnitName : {1}, ToUnitName : {2}, ConversionRate : {3}.)", importItem.RecordNumber, importItem.FromUnitName, importItem.ToUnitName, importItem.ConversionRate), String.Format("Unit Of Measure Import on {0}", DateTime.UtcNow.ToString()), ImportEvent.Information, _processLog, _logLevel, _taskController, _
                                        New AuditDataImport(0, _masterAudit.AuditID, importItem.RecordNumber, ImportAuditType.Record, AuditSuccessState.Successful, AuditAction.Update, String.Format("Import Record #{0}: Unit Item Updated. (FromUnitName : {1}, ToUnitName : {2}, ConversionRate : {3}.)", importItem.RecordNumber, importItem.FromUnitName, importItem.ToUnitName, importItem.ConversionRate)), _
                                        _auditLog, ImportLoggingLevel.Detailed, "")
        End If

        ' Only the local reference is cleared; the record passed to Import is unaffected.
        importItem = Nothing
    End Sub

#End Region

End Class
