Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps procedures for promotion paths, the jobs within a path, the actions between jobs and
    ''' per-user promotion history. Every method takes an optional transaction so several edits can
    ''' commit or roll back together, and none of them accepts a timeout.
    ''' </summary>
    Public Class PromotionPathData

        ''' <summary>
        ''' Returns an open reader over one user's promotion history; the caller owns the reader and
        ''' must close it.
        ''' </summary>
        Public Shared Function qryMMSPromotionHistory_GetForUser_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPromotionHistory_GetForUser", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Every argument is Object so callers can pass DBNull.Value for SQL NULL. A Nothing value
        ''' instead leaves the SqlParameter without a value, and the procedure sees that parameter
        ''' as not supplied. SQL types are inferred from each runtime value, so a Date becomes
        ''' datetime and a String becomes nvarchar.
        ''' </summary>
        Public Shared Function qryMMSPromotionHistory_Insert(
            ByVal systemEmployeeID As Object,
            ByVal effectiveDate As Object,
            ByVal action As Object,
            ByVal toJobID As Object,
            ByVal notes As Object,
            ByVal authorisedBy As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionHistory_Insert", {
                New SqlParameter("@systemEmployeeID", systemEmployeeID),
                New SqlParameter("@effectiveDate", effectiveDate),
                New SqlParameter("@action", action),
                New SqlParameter("@toJobID", toJobID),
                New SqlParameter("@notes", notes),
                New SqlParameter("@authorisedBy", authorisedBy)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes one path by its id and returns ExecuteNonQuery's Integer result.
        ''' </summary>
        Public Shared Function qryMMSPromotionPath_Delete(
            ByVal promoPathId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionPath_Delete", {New SqlParameter("@promoPathId", promoPathId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' For parameterless procedures an empty SqlParameter array is passed rather than Nothing,
        ''' so the parameter argument is never Nothing.
        ''' </summary>
        Public Shared Function qryMMSPromotionPath_GetAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPromotionPath_GetAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the procedure's scalar as XML text for one tree node. CStr turns a Nothing
        ''' result into Nothing, but it throws InvalidCastException if the procedure yields DBNull.
        ''' </summary>
        Public Shared Function qryMMSPromotionPath_GetTreeNode_Xml(
            ByVal promotionPathJobID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As String
            Return CStr(DataUtility.ExecuteScalar("qryMMSPromotionPath_GetTreeNode_Xml", {New SqlParameter("@promotionPathJobID", promotionPathJobID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Root counterpart of the node query and takes no parameters; the same CStr rules apply to
        ''' a missing or NULL result.
        ''' </summary>
        Public Shared Function qryMMSPromotionPath_GetTreeRoot_Xml(Optional ByVal transaction As SqlTransaction = Nothing) As String
            Return CStr(DataUtility.ExecuteScalar("qryMMSPromotionPath_GetTreeRoot_Xml", New SqlParameter() {}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' The caller supplies the new path id. The argument order here is name then id, the
        ''' reverse of the update method, so positional calls must not be copied between the two
        ''' methods.
        ''' </summary>
        Public Shared Function qryMMSPromotionPath_Insert(
            ByVal promotionPathName As String,
            ByVal promotionPathID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionPath_Insert", {
                New SqlParameter("@promotionPathName", promotionPathName),
                New SqlParameter("@promotionPathID", promotionPathID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Renames a path. The id comes first here, while the insert takes the name first.
        ''' </summary>
        Public Shared Function qryMMSPromotionPath_Update(
            ByVal promotionPathID As Long,
            ByVal promotionPathName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionPath_Update", {
                New SqlParameter("@promotionPathID", promotionPathID),
                New SqlParameter("@promotionPathName", promotionPathName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the action's own id together with the path-job and target-job ids, then converts
        ''' the scalar with CInt. A result of 1 becomes 1 and a Nothing result becomes 0, but a
        ''' DBNull result throws instead of returning 0.
        ''' </summary>
        Public Shared Function qryMMSPromotionPathJobActions_CheckExist_Scalar(
            ByVal promotionPathJobActionId As Long,
            ByVal promotionPathJobID As Long,
            ByVal toJobID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSPromotionPathJobActions_CheckExist", {
                New SqlParameter("@promotionPathJobActionId", promotionPathJobActionId),
                New SqlParameter("@promotionPathJobID", promotionPathJobID),
                New SqlParameter("@toJobID", toJobID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Deletes one job action by its id and returns ExecuteNonQuery's result.
        ''' </summary>
        Public Shared Function qryMMSPromotionPathJobActions_Delete(
            ByVal promotionPathJobActionId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionPathJobActions_Delete", {New SqlParameter("@promotionPathJobActionId", promotionPathJobActionId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The caller-assigned action id comes last here but first in the update; jobAction is a
        ''' String, so it is sent as nvarchar.
        ''' </summary>
        Public Shared Function qryMMSPromotionPathJobActions_Insert(
            ByVal promotionPathJobID As Long,
            ByVal toJobID As Long,
            ByVal jobAction As String,
            ByVal promotionPathJobActionId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionPathJobActions_Insert", {
                New SqlParameter("@promotionPathJobID", promotionPathJobID),
                New SqlParameter("@toJobID", toJobID),
                New SqlParameter("@jobAction", jobAction),
                New SqlParameter("@promotionPathJobActionId", promotionPathJobActionId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only toJobID and jobAction can change. promotionPathJobID is not sent, so moving an
        ''' action under another path job takes a delete followed by an insert.
        ''' </summary>
        Public Shared Function qryMMSPromotionPathJobActions_Update(
            ByVal promotionPathJobActionId As Long,
            ByVal toJobID As Long,
            ByVal jobAction As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionPathJobActions_Update", {
                New SqlParameter("@promotionPathJobActionId", promotionPathJobActionId),
                New SqlParameter("@toJobID", toJobID),
                New SqlParameter("@jobAction", jobAction)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Uses the same CInt conversion as the action check, keyed by path-job id, path id and job
        ''' id.
        ''' </summary>
        Public Shared Function qryMMSPromotionPathJobs_CheckExist_Scalar(
            ByVal promotionPathJobID As Long,
            ByVal promotionPathID As Long,
            ByVal jobID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSPromotionPathJobs_CheckExist", {
                New SqlParameter("@promotionPathJobID", promotionPathJobID),
                New SqlParameter("@promotionPathID", promotionPathID),
                New SqlParameter("@jobID", jobID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Deletes one path job, identified by the parameter promoPathJobsId.
        ''' </summary>
        Public Shared Function qryMMSPromotionPathJobs_Delete(
            ByVal promoPathJobsId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionPathJobs_Delete", {New SqlParameter("@promoPathJobsId", promoPathJobsId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The path-job id is supplied by the caller and comes last, after the path id and job id.
        ''' </summary>
        Public Shared Function qryMMSPromotionPathJobs_Insert(
            ByVal promotionPathID As Long,
            ByVal jobID As Long,
            ByVal promotionPathJobID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionPathJobs_Insert", {
                New SqlParameter("@promotionPathID", promotionPathID),
                New SqlParameter("@jobID", jobID),
                New SqlParameter("@promotionPathJobID", promotionPathJobID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only the job can change. The path id is not sent, so a job cannot be moved to another
        ''' path through this call.
        ''' </summary>
        Public Shared Function qryMMSPromotionPathJobs_Update(
            ByVal promotionPathJobID As Long,
            ByVal jobID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionPathJobs_Update", {New SqlParameter("@promotionPathJobID", promotionPathJobID), New SqlParameter("@jobID", jobID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
