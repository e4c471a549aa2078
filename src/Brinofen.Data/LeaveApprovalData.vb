Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Unlike the labour pay wrappers, every method here also forwards a timeout to DataUtility.
    ''' The default of 0 is passed through exactly as given.
    ''' </summary>
    Public Class LeaveApprovalData

        ''' <summary>
        ''' leaveApprovalID is typed Object, so a caller can pass an Integer, a Long or
        ''' DBNull.Value. Its SQL type follows whatever is passed.
        ''' </summary>
        Public Shared Function qryMMSLeaveApproval_Delete(
            ByVal leaveApprovalID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSLeaveApproval_Delete", {New SqlParameter("@leaveApprovalID", leaveApprovalID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The two Boolean filters are sent as bit values, 1 or 0. Both dates go through with
        ''' whatever time part the caller supplies, so callers wanting whole days must set the times
        ''' themselves. The reader is left open for the caller to dispose.
        ''' </summary>
        Public Shared Function qryMMSLeaveApproval_GetEntityIDDateRangeStatus_Reader(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal unauthorisedOnly As Boolean,
            ByVal statusHoldOnly As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSLeaveApproval_GetEntityIDDateRangeStatus", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@unauthorisedOnly", unauthorisedOnly),
                New SqlParameter("@statusHoldOnly", statusHoldOnly)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All eleven values are typed Object, so any of them can be DBNull.Value for SQL NULL.
        ''' leaveApprovalID goes in as an ordinary input parameter, and nothing is read back here
        ''' after execution.
        ''' </summary>
        Public Shared Function qryMMSLeaveApproval_Insert(
            ByVal entityID As Object,
            ByVal userID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal leaveType As Object,
            ByVal reason As Object,
            ByVal status As Object,
            ByVal authorised As Object,
            ByVal authorisedByUserID As Object,
            ByVal labourLeaveID As Object,
            ByVal leaveApprovalID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' SqlClient binds parameters by name, so the order of this array does not have to
            ' follow the order of the parameters the command declares.
            Return DataUtility.ExecuteNonQuery("qryMMSLeaveApproval_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@leaveType", leaveType),
                New SqlParameter("@reason", reason),
                New SqlParameter("@status", status),
                New SqlParameter("@authorised", authorised),
                New SqlParameter("@authorisedByUserID", authorisedByUserID),
                New SqlParameter("@labourLeaveID", labourLeaveID),
                New SqlParameter("@leaveApprovalID", leaveApprovalID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same values as the insert, with two differences: leaveApprovalID comes first,
        ''' and updateAuthorise replaces labourLeaveID. Each is typed Object so DBNull.Value can be
        ''' sent, and a null Value is sent as the parameter's default.
        ''' </summary>
        Public Shared Function qryMMSLeaveApproval_Update(
            ByVal leaveApprovalID As Object,
            ByVal entityID As Object,
            ByVal userID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal leaveType As Object,
            ByVal reason As Object,
            ByVal status As Object,
            ByVal authorised As Object,
            ByVal authorisedByUserID As Object,
            ByVal updateAuthorise As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSLeaveApproval_Update", {
                New SqlParameter("@leaveApprovalID", leaveApprovalID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@leaveType", leaveType),
                New SqlParameter("@reason", reason),
                New SqlParameter("@status", status),
                New SqlParameter("@authorised", authorised),
                New SqlParameter("@authorisedByUserID", authorisedByUserID),
                New SqlParameter("@updateAuthorise", updateAuthorise)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
