Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Class that is responsible for interacting with the database
''' for Shift Approvals. 
''' </summary>
Public Class ShiftApprovalService

#Region " Select "
    ''' <summary>
    ''' Returns the Shift Approvals for a given entity that fall between a specified date.
    ''' </summary>
    ''' <param name="unauthorisedOnly">if set to <c>true</c> returns only the approvals that are still unauthorised,
    ''' otherwise returns all approvals that fall in the time frame (including authorised ones)</param>
    ''' <param name="statusHoldOnly">if set to <c>true</c> returns only the approvals that are on Shift Hold status, otherwise returns all approvals based on all statuses</param>
    ''' <returns>List of <see cref="ShiftApproval">ShiftApprovals</see>, or Nothing if no Approvals were returned</returns>
    Public Shared Function GetShiftApprovalsByEntityDateRangeStatus(ByVal entityID As Int64, _
                                                        ByVal startDate As DateTime, _
                                                        ByVal endDate As DateTime, _
                                                        ByVal unauthorisedOnly As Boolean, _
                                                        ByVal statusHoldOnly As Boolean) As ShiftApprovalList

        ' This stays Nothing only when the policy swallows an error. A successful query always
        ' yields a list, which may be empty, because New never returns Nothing.
        Dim approvals As ShiftApprovalList = Nothing
        Try
            ' Using closes the reader even if building the list throws. ShiftApprovalList must
            ' therefore read every row in its constructor, since the reader is closed once the
            ' block ends.
            Using dataReader As IDataReader = ShiftApprovalData.qryRENVATECShiftApproval_GetEntityIDDateRangeStatus_Reader(entityID, startDate, endDate, unauthorisedOnly, statusHoldOnly, Nothing)
                approvals = New ShiftApprovalList(dataReader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return approvals
    End Function

#End Region

#Region " Update "

    ''' <summary>
    ''' Every field is read from approval. If approval is Nothing, the NullReferenceException is
    ''' routed through the policy like a database error.
    ''' </summary>
    Public Shared Function InsertShiftApproval(ByVal approval As ShiftApproval) As Integer
        ' Callers receive -1 if the policy swallows an error.
        Dim rowsAffected As Integer = -1
        Try
            With approval
                ' Arguments are positional, so keep their order in step with the data-layer
                ' parameter list. ShiftApprovalID goes last here but first in the update.
                rowsAffected = ShiftApprovalData.qryRENVATECShiftApproval_Insert(.EntityID, .UserID, .StartTime, .EndTime, .JobID, .Status, .Authorised, .AuthorisedByUserID, .ShiftApprovalID)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rowsAffected
    End Function

    Public Shared Function UpdateShiftApproval(ByVal approval As ShiftApproval) As Integer
        Dim rowsAffected As Integer = -1
        Try
            With approval
                ' UpdateAuthorise is passed only on update; the insert call takes no such
                ' argument.
                rowsAffected = ShiftApprovalData.qryRENVATECShiftApproval_Update(.ShiftApprovalID, .EntityID, .UserID, .StartTime, .EndTime, .JobID, .Status, .Authorised, .AuthorisedByUserID, .UpdateAuthorise)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rowsAffected
    End Function

    Public Shared Function DeleteShiftApproval(ByVal approval As ShiftApproval) As Integer
        Dim rowsAffected As Integer = -1
        Try
            ' Only ShiftApprovalID is read from approval. A Nothing approval fails inside the Try
            ' and goes to the policy.
            rowsAffected = ShiftApprovalData.qryRENVATECShiftApproval_Delete(approval.ShiftApprovalID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

#End Region

End Class
