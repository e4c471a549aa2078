' Turns labour hours import records into attendance shifts: Import casts each record to
' LabourHoursImport, converts it with AttendShift.FromLabourHoursImport and inserts the result
' through AttendShiftService. The constructor fixes the logging level and task controller. The
' overridden properties hold the process log, audit list and master audit without adding any
' logic.
Imports System.Collections.Generic

Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Services.Interfaces
Imports Brinofen.Common.Interfaces

Public Class LabourHoursImportProvider
    Inherits ImportProviderBase

#Region " Private variables "

    ''' <summary>
    ''' Stays Nothing until a caller assigns MasterAudit.
    ''' </summary>
    Private _masterAudit As Brinofen.BusinessObjects.AuditItem

    ''' <summary>
    ''' Stays Nothing until a caller assigns AuditLog.
    ''' </summary>
    Private _auditLog As Brinofen.BusinessObjects.AuditDataImportList

    ''' <summary>
    ''' Starts as an empty list, so reading ProcessLog before any assignment gives no entries rather
    ''' than Nothing.
    ''' </summary>
    Private _processLog As List(Of String) = New List(Of String)

    ''' <summary>
    ''' The constructor always overwrites this default.
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic

    'for reporting on errors that occur within the method
    Private _taskController As RENVATEC.Utilities.ITaskController

#End Region

#Region "Constructors"

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As RENVATEC.Utilities.ITaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub

#End Region

#Region " Overridden methods "


    ''' <summary>
    ''' Insert de record fed in
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As BusinessObjects.IImportable)

        ' CType throws InvalidCastException when the record is not a LabourHoursImport, so this
        ' provider accepts only that record type.
        AttendShiftService.Insert(Brinofen.BusinessObjects.AttendShift.FromLabourHoursImport(CType(importRecord, LabourHoursImport)))

    End Sub

#End Region

#Region " Property methods "

    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            ' Replaces the list reference, so entries added afterwards go to the new list and not
            ' to the one held before.
            _processLog = value
        End Set
    End Property

    Public Overrides Property AuditLog() As Brinofen.BusinessObjects.AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit() As Brinofen.BusinessObjects.AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditItem)
            _masterAudit = value
        End Set
    End Property
#End Region

End Class
