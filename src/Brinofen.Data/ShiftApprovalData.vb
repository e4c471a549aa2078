Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over the shift approval procedures: delete by ID, a filtered read by entity
    ''' and date range, insert and update. IDs are Long and go as bigint, times go as datetime, and
    ''' flags go as bit.
    ''' </summary>
    Public Class ShiftApprovalData

        Public Shared Function qryRENVATECShiftApproval_Delete(
            ByVal shiftApprovalID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECShiftApproval_Delete", {New SqlParameter("@shiftApprovalID", shiftApprovalID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The date range and both Boolean filters pass straight through. With both filters False
        ''' the procedure receives 0 for each bit, and whether the range bounds are inclusive is
        ''' decided there. Both dates must lie inside the SQL datetime range.
        ''' </summary>
        Public Shared Function qryRENVATECShiftApproval_GetEntityIDDateRangeStatus_Reader(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal unauthorisedOnly As Boolean,
            ByVal statusHoldOnly As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECShiftApproval_GetEntityIDDateRangeStatus", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@unauthorisedOnly", unauthorisedOnly),
                New SqlParameter("@statusHoldOnly", statusHoldOnly)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' shiftApprovalID is an ordinary input, not an output, so the caller supplies the ID. The
        ''' Integer returned is the ExecuteNonQuery result, not a new key.
        ''' </summary>
        Public Shared Function qryRENVATECShiftApproval_Insert(
            ByVal entityID As Long,
            ByVal userID As Long,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            ByVal jobID As Long,
            ByVal status As Integer,
            ByVal authorised As Boolean,
            ByVal authorisedByUserID As Long,
            ByVal shiftApprovalID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' An unset DateTime for startTime or endTime falls outside the SQL datetime range and
            ' raises an error when the command runs.
            Return DataUtility.ExecuteNonQuery("qryRENVATECShiftApproval_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@jobID", jobID),
                New SqlParameter("@status", status),
                New SqlParameter("@authorised", authorised),
                New SqlParameter("@authorisedByUserID", authorisedByUserID),
                New SqlParameter("@shiftApprovalID", shiftApprovalID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the same nine fields as Insert, with shiftApprovalID moved to the front, plus
        ''' updateAuthorise as a bit. Its effect is decided inside the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECShiftApproval_Update(
            ByVal shiftApprovalID As Long,
            ByVal entityID As Long,
            ByVal userID As Long,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            ByVal jobID As Long,
            ByVal status As Integer,
            ByVal authorised As Boolean,
            ByVal authorisedByUserID As Long,
            ByVal updateAuthorise As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECShiftApproval_Update", {
                New SqlParameter("@shiftApprovalID", shiftApprovalID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@jobID", jobID),
                New SqlParameter("@status", status),
                New SqlParameter("@authorised", authorised),
                New SqlParameter("@authorisedByUserID", authorisedByUserID),
                New SqlParameter("@updateAuthorise", updateAuthorise)}, Nothing, transaction)
        End Function
    End Class

End Namespace
