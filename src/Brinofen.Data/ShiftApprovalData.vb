Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class ShiftApprovalData

        Public Shared Function qryRENVATECShiftApproval_Delete(
            ByVal shiftApprovalID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECShiftApproval_Delete", {New SqlParameter("@shiftApprovalID", shiftApprovalID)}, Nothing, transaction)
        End Function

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

        Public Shared Function qryRENVATECShiftApproval_Insert(
            ByVal entityID As Object,
            ByVal userID As Object,
            ByVal startTime As Object,
            ByVal endTime As Object,
            ByVal jobID As Object,
            ByVal status As Object,
            ByVal authorised As Object,
            ByVal authorisedByUserID As Object,
            ByVal shiftApprovalID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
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

        Public Shared Function qryRENVATECShiftApproval_Update(
            ByVal shiftApprovalID As Object,
            ByVal entityID As Object,
            ByVal userID As Object,
            ByVal startTime As Object,
            ByVal endTime As Object,
            ByVal jobID As Object,
            ByVal status As Object,
            ByVal authorised As Object,
            ByVal authorisedByUserID As Object,
            ByVal updateAuthorise As Object,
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
