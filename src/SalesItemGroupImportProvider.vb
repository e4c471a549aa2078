' Saves one sales item group record: it looks the group up by its code, then updates its
' description if the group exists or inserts a new group otherwise. It then logs a success event
' with an audit entry marked Update or Insert to match. The log list, log level and task
' controller from the constructor and properties are passed to each ImportService.LogEvent call.
' MasterAudit must be assigned before Import, because every audit entry reads its AuditID.
Imports Brinofen.BusinessObjects

Public Class SalesItemGroupImportProvider
    Inherits ImportProviderBase

#Region " Declarations "

    ''' <summary>
    ''' Parent audit item whose AuditID is copied into each audit entry created here.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' Starts as an empty list so logging works even if ProcessLog is never assigned.
    ''' </summary>
    Private _processLog As List(Of String) = New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As RENVATEC.Utilities.ITaskController

#End Region

#Region " Constructors "

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As RENVATEC.Utilities.ITaskController)
        MyBase.New()
        _logLevel = logLevel
        _taskController = taskController
    End Sub

#End Region

#Region " Methods "

    ' Sales Group Import
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        ' Throws InvalidCastException for any record that is not a SalesItemGroupImport.
        Dim groupImport As SalesItemGroupImport = CType(importRecord, SalesItemGroupImport)

        ImportInsertUpdateSalesItemGroup(groupImport)
    End Sub

    Private Sub ImportInsertUpdateSalesItemGroup(ByVal importRecord As BusinessObjects.SalesItemGroupImport)
        Dim importSalesItemGroup As SalesItemGroupImport = importRecord

        ' A result of Nothing means no group has this code yet and leads to the insert branch.
        Dim sig As SalesItemGroup = SalesItemGroupService.GetSalesItemGroupBySalesItemGroup(importSalesItemGroup.SalesItemGroupCode)
        If Not sig Is Nothing Then
            ' Description is the only field changed on an existing group; the code is the lookup
            ' key.
            sig.Description = importSalesItemGroup.Description

            SalesItemGroupService.Update(sig)

            ' #2947: if an error occured during update it will throw an exception - no need to check a return code
            ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item Group Updated. ", importSalesItemGroup.RecordNumber), _
                                          String.Format("Sales Item Group Import on {0}", Date.UtcNow.ToString), _
                                          ImportService.ImportEvent.Success, _
                                          _processLog, _logLevel, _taskController, _
                                          New AuditDataImport(0, _masterAudit.AuditID, importSalesItemGroup.RecordNumber, ActionItemType.DataImport, AuditLevelType.Master, AuditActionType.Update, String.Format("Import Record #{0}: Sales Item Group Updated. ", importSalesItemGroup.RecordNumber)), _auditLog)
        Else
            ' A new group is created from just the code and description, the only two fields this
            ' record carries.
            SalesItemGroupService.InsertImport(importSalesItemGroup.SalesItemGroupCode, importSalesItemGroup.Description)

            ' #2947: if an error occured during update it will throw an exception - no need to check a return code
            ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item Group Inserted. ", importSalesItemGroup.RecordNumber), _
                                          String.Format("Sales Item Group Import on {0}", Date.UtcNow.ToString), _
                                          ImportService.ImportEvent.Success, _
                                          _processLog, _logLevel, _taskController, _
                                          New AuditDataImport(0, _masterAudit.AuditID, importSalesItemGroup.RecordNumber, ActionItemType.DataImport, AuditLevelType.Master, AuditActionType.Insert, String.Format("Import Record #{0}: Sales Item Group Inserted. ", importSalesItemGroup.RecordNumber)), _auditLog)
        End If
    End Sub

#End Region

#Region " Properties "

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
        Set(ByVal Value As System.Collections.Generic.List(Of String))
            _processLog = Value
        End Set
    End Property

    ''' <summary>
    ''' AuditLog stays Nothing unless assigned here, and whatever list it holds is handed to
    ''' LogEvent as is.
    ''' </summary>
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

End Class
