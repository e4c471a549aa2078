Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities

''' <summary>Updates the employee the map provider found, or adds the employee (with the system ID as employee number when so set) and their primary job.</summary>
Public Class EmployeeImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent for the success message.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As EmployeeImport = DirectCast(importRecord, EmployeeImport)
        ' Captured before the insert overwrites UserID, so the job insert and the message below
        ' still know whether the employee was added.
        Dim isNew As Boolean = record.UserID <= 0
        ' The user write and the optional employee-number update share this ReadCommitted
        ' transaction, so they commit or roll back together.
        Dim transaction As System.Data.SqlClient.SqlTransaction = Data.DataUtility.BeginTransaction("", System.Data.IsolationLevel.ReadCommitted)
        Try
            If isNew Then
                ' The insert returns the new user ID, which replaces the record's UserID for all
                ' later steps.
                record.UserID = CLng(UserData.qryMMSUser_InsertFromImport_Scalar(record.EntityID, record.EmployeeNumber, record.UserName, record.Password, record.FirstName, record.LastName, record.CountryID, record.PosID, transaction, 0, False))
                ' Runs inside the same transaction, after the insert, because it needs the new
                ' user ID. It sets the employee number from that ID.
                If record.UseSystemEmployeeIdAsEmployeeNumber Then EmployeeService.UpdateEmployeeNumberWithUserID(record.UserID, transaction)
            Else
                ' An existing user is updated in place. The password and user name are not passed
                ' on update.
                UserData.qryMMSUser_UpdateFromImport(record.UserID, record.EntityID, record.EmployeeNumber, record.FirstName, record.LastName, record.CountryID, record.PosID, transaction, 0, False)
            End If
            ' Commits only after both the insert and the employee-number step have succeeded.
            Data.DataUtility.CommitTransaction(transaction)
        Catch
            ' On any failure the transaction is rolled back and the original exception is
            ' rethrown, so the job insert and the log entry below are skipped.
            Data.DataUtility.RollbackTransaction(transaction)
            Throw
        End Try
        Dim newJobID As Integer
        ' The primary job is added only for a new employee with a positive PrimaryJobID, after the
        ' commit, marked primary with the record's pay rate.
        If isNew AndAlso record.PrimaryJobID > 0 Then EmployeeService.InsertNewLabourEmployeeJob(record.UserID, record.PrimaryJobID, record.PrimaryPayRate, True, newJobID)
        ' The message reports "added" or "updated" from isNew, not from the operation code passed
        ' to the audit entry.
        Dim message As String = String.Format("Import Record #{0}: Employee #{1} {2} {3} {4}", record.RecordNumber, record.EmployeeNumber, record.FirstName, record.LastName, If(isNew, "added", "updated"))
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
