Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>
''' Supplies a method to import data
''' </summary>
Public Class ItemGroupImportProvider
    Inherits ImportProviderBase

    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    Private _processLog As List(Of String) = New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As ITaskController

#Region " Constructor "

    ''' <summary>
    ''' taskController is only passed through to ImportService.LogEvent.
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me._logLevel = logLevel
        Me._taskController = taskController
    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Gets or sets the log level for verbose import logging
    ''' (Other components must access ImportService.ImportLoggingLevel)
    ''' </summary>
    ''' <value>The log level</value>
    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a log file that can be saved upon completion of the import
    ''' </summary>
    ''' <value>A string containing the log</value>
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

#Region " Public Methods "

    ''' <summary>
    ''' Import the data contained an IImportable
    ''' </summary>
    ''' <param name="importRecord">A single record of data to import.</param>
    'Note that any logging that is wanted should be done in here, as this code is only called when the file is actually written to the system
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        ' The same record is cast twice: once to build the ItemGroup to save, and once to read its
        ' mapping fields.
        Dim itemGroup As New ItemGroup(DirectCast(importRecord, CustomIDMappedItemGroupImport))
        Dim record As CustomIDMappedItemGroupImport = DirectCast(importRecord, CustomIDMappedItemGroupImport)

        ' ItemGroupID > 0 means the group already exists. Updates do not write a source mapping;
        ' only new groups get one.
        If record.ItemGroupID > 0 Then
            ItemGroupService.Update(itemGroup)
        Else
            If ItemGroupService.Insert(itemGroup) = -1 Then
                Throw New ApplicationException(String.Format("Import Record #{0}: item group could not be inserted.", importRecord.RecordNumber))
            End If

            ' This relies on Insert having filled itemGroup.ItemGroupID, so the mapping row must
            ' be written after Insert.
            ImportMapSourceItemGroupService.Insert(New CustomIDMappedImportMapSourceItemGroup(record.ImportMapSourceSystemID, _
                                                                                       record.ImportEntityID, _
                                                                                       record.ExternalLinkID, _
                                                                                       itemGroup.ItemGroupID))
        End If

        ' This is logged only at Verbose level. _masterAudit must be set before Import is called,
        ' or building the AuditDataImport throws NullReferenceException.
        ImportService.LogEvent(String.Format("Import Record #{0}: Group: {1} Description: {2}", importRecord.RecordNumber, record.Name, record.Description), _
                       "", ImportService.ImportEvent.DataImportedToDB, _
                       _processLog, _logLevel, _taskController, _
                       New AuditDataImport(0, _masterAudit.AuditID, _
                                           importRecord.RecordNumber, 3, 1, 1, _
                                           String.Format("Import Record #{0}: Group: {1} Description: {2}", importRecord.RecordNumber, record.Name, record.Description)), _
                       _auditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub

#End Region

End Class
