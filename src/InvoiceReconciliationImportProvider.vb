Imports Brinofen.BusinessObjects

''' <summary>
''' Supplies a method to import data
''' </summary>
Public Class InvoiceReconciliationImportProvider
    Inherits ImportProviderBase

    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    Private _processLog As List(Of String) = New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic

#Region " Constructor "

    ''' <summary>
    ''' Only the log level is set here; AuditLog and MasterAudit stay Nothing until the caller
    ''' assigns them, and ProcessLog starts as an empty list.
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel)
        Me._logLevel = logLevel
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
        ' The cast expects the Invoice built by InvoiceReconciliationMapProvider; any other
        ' IImportable throws InvalidCastException before anything is saved.
        Dim invoice As Invoice = DirectCast(importRecord, Invoice)

        ' CreateDate is stamped here, when the record is written, not when the file was parsed.
        invoice.CreateDate = Now()
        InvoiceReconciliationService.Insert(invoice)
    End Sub

#End Region

End Class
