' Lists, creates, changes and removes leave approval records through LeaveApprovalData, with every
' call wrapped in the same "Service Policy" error handling. The query forwards an entity, a date
' range and two status flags unchanged, so all filtering happens in the data layer. Writes unpack
' a LeaveApproval into positional arguments. Insert and update send slightly different field sets,
' so a new property must be added to each call separately.
Imports System.Data.SqlClient
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data
Imports Brinofen.BusinessObjects

Public Class LeaveApprovalService
    Public Shared Function GetLeaveApprovalsByEntityDateRangeStatus(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal unauthorisedOnly As Boolean, ByVal statusHoldOnly As Boolean) As LeaveApprovalList
        ' Left as Nothing if the query fails and the policy swallows the error; callers must tell
        ' that apart from a list built from no rows.
        Dim leaveApprovalList As LeaveApprovalList = Nothing
        Try
            ' startDate, endDate and both flags go straight to the data call; nothing here orders
            ' the dates or combines the two flags.
            Using dr As IDataReader = LeaveApprovalData.qryMMSLeaveApproval_GetEntityIDDateRangeStatus_Reader(entityID, startDate, endDate, unauthorisedOnly, statusHoldOnly, Nothing)
                leaveApprovalList = New LeaveApprovalList(dr)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return leaveApprovalList
    End Function

    'Leave Approval
    Public Shared Function InsertLeaveApproval(ByVal approval As LeaveApproval) As Integer
        Dim results As Integer = -1
        Dim myApproval As LeaveApproval = approval
        Try
            ' LabourLeaveID is sent only on insert, and the record's ID comes last. The update
            ' omits LabourLeaveID and adds UpdateAuthorise instead, so changing LabourLeaveID on
            ' an existing approval has no effect through this class.
            results = LeaveApprovalData.qryMMSLeaveApproval_Insert(myApproval.EntityID, _
                                                                       myApproval.UserID, _
                                                                       myApproval.StartDate, _
                                                                       myApproval.EndDate, _
                                                                       myApproval.LeaveType, _
                                                                       myApproval.Reason, _
                                                                       myApproval.Status, _
                                                                       myApproval.Authorised, _
                                                                       myApproval.AuthorisedByUserID, _
                                                                       myApproval.LabourLeaveID, _
                                                                       myApproval.LeaveApprovalID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function UpdateLeaveApproval(ByVal approval As LeaveApproval) As Integer
        Dim results As Integer = -1
        Dim myApproval As LeaveApproval = approval
        Try
            ' The ID leads here, and UpdateAuthorise is the last business argument, sent after
            ' Authorised and AuthorisedByUserID.
            results = LeaveApprovalData.qryMMSLeaveApproval_Update(myApproval.LeaveApprovalID, _
                                                                       myApproval.EntityID, _
                                                                       myApproval.UserID, _
                                                                       myApproval.StartDate, _
                                                                       myApproval.EndDate, _
                                                                       myApproval.LeaveType, _
                                                                       myApproval.Reason, _
                                                                       myApproval.Status, _
                                                                       myApproval.Authorised, _
                                                                       myApproval.AuthorisedByUserID, _
                                                                       myApproval.UpdateAuthorise, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function
    Public Shared Function DeleteLeaveApproval(ByVal approval As LeaveApproval) As Integer
        Dim results As Integer = -1
        Try
            ' Only LeaveApprovalID is read; -1 comes back when the delete throws and the policy
            ' swallows the exception.
            results = LeaveApprovalData.qryMMSLeaveApproval_Delete(approval.LeaveApprovalID, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function
End Class
