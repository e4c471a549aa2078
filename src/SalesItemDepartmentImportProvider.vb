' Saves one sales item department record: it looks the department up by its code, then updates the
' existing one or inserts a new one. It then logs a success event with an audit entry marked
' Update or Insert to match. Text status values become 1 or 0 through GetStatusValue on both
' paths. The log list, log level and task controller come from the constructor and properties and
' are passed to every ImportService.LogEvent call. MasterAudit must be assigned before Import
' runs, because each audit entry reads its AuditID.
Imports Brinofen.BusinessObjects
Public Class SalesItemDepartmentImportProvider
    Inherits ImportProviderBase

#Region " Declarations "

    ''' <summary>
    ''' Parent audit item; its AuditID is copied into every audit entry this provider creates.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' Starts as an empty list, so events can be logged even if ProcessLog is never set.
    ''' </summary>
    Private _processLog As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Basic is only the field's initial value; the constructor always replaces it.
    ''' </summary>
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

    ' Sales Department Import
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        ' Throws InvalidCastException if given any other record type.
        Dim salesItemDeptImport As SalesItemDepartmentImport = CType(importRecord, SalesItemDepartmentImport)

        ImportInsertUpdateSalesItemDepartment(salesItemDeptImport)
    End Sub

    Private Sub ImportInsertUpdateSalesItemDepartment(ByVal importRecord As BusinessObjects.SalesItemDepartmentImport)
        Dim importSalesItemDept As SalesItemDepartmentImport = importRecord

        ' Nothing means no department with this code exists yet, which selects the insert branch.
        Dim sid As SalesItemDepartment = SalesItemService.GetSalesItemDeptBySalesItemDept(importSalesItemDept.SalesItemDeptCode)
        If Not sid Is Nothing Then
            sid.Description = importSalesItemDept.Description
            sid.SortCode = importSalesItemDept.SortCode
            ' Only description, sort code and status are overwritten; the code is the lookup key
            ' and stays unchanged.
            sid.Status = GetStatusValue(importSalesItemDept.Status)

            SalesItemDepartmentService.Update(sid)

            ' #2947: if an error occured during update it will throw an exception - no need to check a return code
            ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item Department Updated. ", importSalesItemDept.RecordNumber), _
                                          String.Format("Sales Item Department Import on {0}", Date.UtcNow.ToString), _
                                          ImportService.ImportEvent.Success, _
                                          _processLog, _logLevel, _taskController, _
                                          New AuditDataImport(0, _masterAudit.AuditID, importSalesItemDept.RecordNumber, ActionItemType.DataImport, AuditLevelType.Master, AuditActionType.Update, String.Format("Import Record #{0}: Sales Item Department Updated. ", importSalesItemDept.RecordNumber)), _auditLog)
        Else
            ' New departments get the same converted status as updated ones, so "A" is saved as 1
            ' on either path.
            SalesItemDepartmentService.InsertImport(importSalesItemDept.SalesItemDeptCode, importSalesItemDept.Description, 0, importSalesItemDept.SortCode, GetStatusValue(importSalesItemDept.Status))

            ' #2947: if an error occured during update it will throw an exception - no need to check a return code
            ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item Department Inserted. ", importSalesItemDept.RecordNumber), _
                                          String.Format("Sales Item Department Import on {0}", Date.UtcNow.ToString), _
                                          ImportService.ImportEvent.Success, _
                                          _processLog, _logLevel, _taskController, _
                                          New AuditDataImport(0, _masterAudit.AuditID, importSalesItemDept.RecordNumber, ActionItemType.DataImport, AuditLevelType.Master, AuditActionType.Insert, String.Format("Import Record #{0}: Sales Item Department Inserted. ", importSalesItemDept.RecordNumber)), _auditLog)
        End If
    End Sub

    ' Private Methods

    ''' <summary>
    ''' Translates the status information to Integer 
    ''' </summary>
    ''' <returns>Returns status 0 or 1</returns>
    ''' <remarks>
    ''' Return values: 
    ''' 1 on: "Y", "1", "A", "Active", "T", "True", Any upper&lower case versions of these values
    ''' 0 for any other values
    ''' </remarks>
    Private Function GetStatusValue(ByVal status As String) As Integer

        Dim stat As Integer

        ' UCase makes the comparison case-insensitive, but nothing is trimmed. "active" becomes
        ' "ACTIVE" and gives 1, while "Yes", or "A" with a leading space, gives 0.
        If UCase(status) = "Y" Or status = "1" Or
            UCase(status) = "A" Or UCase(status) = "ACTIVE" Or
            UCase(status) = "TRUE" Or UCase(status) = "T" Then
            stat = 1
        Else
            stat = 0
        End If

        Return stat
    End Function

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

    ''' <summary>
    ''' Replacing the list takes effect on the next logged event, because each LogEvent call reads
    ''' the field at that moment.
    ''' </summary>
    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal Value As System.Collections.Generic.List(Of String))
            _processLog = Value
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

End Class
