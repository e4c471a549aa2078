' Saves each mapped form-structure import record as entity-date form structured data through the
' form service. The constructor sets the log level and task controller. The audit, audit log and
' process log properties only store values for the surrounding import code. Import casts the
' record, copies its date, entity and extra keys, and puts an XML declaration in front of its XML
' text before saving.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Import
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces.BaseSystem

Public Class FormStructureDataImportProvider
    Inherits ImportProviderBase

    Private _formService As Forms.IFormService
    ''' <summary>
    ''' Resolved from the IoC container on first use and then cached.
    ''' </summary>
    Private ReadOnly Property FormService As Forms.IFormService
        Get
            If _formService Is Nothing Then
                _formService = IoC.Resolve(Of Forms.IFormService)()
            End If
            Return _formService
        End Get
    End Property

    ''' <summary>
    ''' Basic is replaced by the constructor's argument; LogLevel reads and writes this same field.
    ''' </summary>
    Dim _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Dim _taskController As RENVATEC.Utilities.ITaskController
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, taskController As RENVATEC.Utilities.ITaskController)
        MyBase.New()
        _logLevel = logLevel
        _taskController = taskController
    End Sub
    Private _masterAudit As Brinofen.BusinessObjects.AuditItem
    Public Overrides Property MasterAudit() As Brinofen.BusinessObjects.AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditItem)
            _masterAudit = value
        End Set
    End Property

    Private _auditLog As AuditDataImportList
    Public Overrides Property AuditLog() As AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Starts empty so entries can be added without a null check; the setter may replace the list.
    ''' </summary>
    Private _processLog As New List(Of String)
    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            _processLog = value
        End Set
    End Property
    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        ' Throws InvalidCastException for any record that is not a FormStructureDataImport.
        Dim importItem = CType(importRecord, FormStructureDataImport)

        Dim data = New Brinofen.BusinessObjects.BaseSystem.Forms.EntityDateFormStructuredData()
        data.DateKey = importItem.DateKey
        data.EntityID = importItem.EntityId
        data.ExtraKey = importItem.ExtraKey
        ' No separator is added: XmlData "<a/>" gives the declaration followed directly by "<a/>".
        data.Contents = String.Format("<?xml version=""1.0"" encoding=""utf-16""?>{0}", importItem.XmlData)
        FormService.SaveEntityDateFormStructuredData(data)
    End Sub

End Class
