' Applies one employee security group import record inside its own database transaction. The
' lowercased Action chooses whether the group is deleted or added for the record's user, and an
' audit entry is logged for that action. A LastModified user event is then written, and everything
' commits together. Any exception rolls the whole record back. The audit header, audit log,
' process log, log level and task controller are held in fields and passed to
' ImportService.LogEvent, so MasterAudit must be assigned before Import runs.
Imports Brinofen.BusinessObjects

Public Class EmployeeSecurityGroupImportProvider
    Inherits ImportProviderBase

#Region " Fields "

    ''' <summary>
    ''' Import reads its AuditID and FullName. If it is still Nothing at that point, the resulting
    ''' exception rolls the record back.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' This starts as an empty list, unlike the two audit fields, so ProcessLog returns a list even
    ''' if it is never assigned.
    ''' </summary>
    Private _processLog As New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.BASIC
    Private _taskController As RENVATEC.Utilities.ITaskController

#End Region

#Region " Constructors "

    ''' <summary>
    ''' The level given here replaces the BASIC default on the field.
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As RENVATEC.Utilities.ITaskController)
        MyBase.New()

        _logLevel = logLevel
        _taskController = taskController
    End Sub

#End Region

#Region " Methods "

    Public Overrides Sub Import(ByVal importRecord As BusinessObjects.IImportable)
        Dim impESG As EmployeeSecurityGroupImport = importRecord

        Dim masterTr As System.Data.SqlClient.SqlTransaction
        ' The group change and the user event share this ReadCommitted transaction, so either both
        ' commit or neither does.
        masterTr = Brinofen.Data.DataUtility.BeginTransaction("", System.Data.IsolationLevel.ReadCommitted)

        Try


            ' A Nothing Action throws here and is rolled back. Values other than "add" or
            ' "delete", in any case, change no group, but the user event is still written and
            ' committed.
            Select Case impESG.Action.ToLower
                Case "delete"
                    ' The argument order differs between the two service calls: delete takes the
                    ' group first, while insert takes the user ID first.
                    EmployeeService.DeleteUserSecurityGroups(impESG.SecurityGroup, impESG.UserId, masterTr)
                    ' The delete audit uses NO_CHANGE for both event types, while the add audit
                    ' below uses LOAD for the second. Both entries are logged at DETAIL level.
                    ImportService.LogEvent(String.Format("Record #{0} : Employee (Employee #{1}) security group updated", impESG.RecordNumber, impESG.EmployeeNumber), String.Format("Employee Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.UserUpdate, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, impESG.RecordNumber, AuditData.AuditTypes.UserUpdate, AuditData.AuditEventTypes.NO_CHANGE, AuditData.AuditEventTypes.NO_CHANGE, String.Format("Record #{0} : Employee (Employee #{1}) security group deleted", impESG.RecordNumber, impESG.EmployeeNumber)), _auditLog, ImportService.ImportLoggingLevel.DETAIL, "")
                Case "add"
                    EmployeeService.InsertEmployeeSecurityGroups(impESG.UserId, impESG.SecurityGroup, masterTr)
                    ImportService.LogEvent(String.Format("Record #{0} : Employee (Employee #{1}) security group updated", impESG.RecordNumber, impESG.EmployeeNumber), String.Format("Employee Data Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.UserUpdate, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, impESG.RecordNumber, AuditData.AuditTypes.UserUpdate, AuditData.AuditEventTypes.NO_CHANGE, AuditData.AuditEventTypes.LOAD, String.Format("Record #{0} : Employee (Employee #{1}) security group added", impESG.RecordNumber, impESG.EmployeeNumber)), _auditLog, ImportService.ImportLoggingLevel.DETAIL, "")
            End Select


            ' This runs for every Action value and uses the same transaction, so it is undone if
            ' the commit is not reached.
            LogUserEvent(impESG.UserId, BusinessObjects.Labour.UserEvent.EventTypeEnum.LastModified, masterTr)

            masterTr.Commit()
        Catch ex As Exception
            ' The exception is rethrown after the rollback, so the caller sees the error for a
            ' record that was rolled back.
            masterTr.Rollback()
            Throw
        End Try

        ' Only the local reference is cleared; the record passed in is unchanged.
        impESG = Nothing

    End Sub


    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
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

    ''' <summary>
    ''' The transaction defaults to Nothing, and Import passes its own transaction.
    ''' </summary>
    Private Sub LogUserEvent(ByVal userID As Int64, ByVal eventEnum As BusinessObjects.Labour.UserEvent.EventTypeEnum, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        ' Log User Event
        Labour.UserEventService.InsertUserEvent(New BusinessObjects.Labour.UserEvent() With {.UserID = userID, .EventEnum = eventEnum, .ByUserFullName = _masterAudit.FullName}, transaction)

    End Sub

#End Region


End Class
