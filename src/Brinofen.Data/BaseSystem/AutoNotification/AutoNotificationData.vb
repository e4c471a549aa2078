Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.BaseSystem.AutoNotification

    ''' <summary>
    ''' Wraps notification lookups: one count and four row listings, each forwarding its arguments
    ''' as named SqlParameters to DataUtility under a procedure name and returning the result
    ''' unchanged. No state is kept between calls. An optional SqlTransaction is passed through so
    ''' the lookups can join a caller's transaction. No connection argument is exposed, and Nothing
    ''' goes in the slot before the transaction. The reader methods hand ownership of the
    ''' IDataReader to the caller, who must close or dispose it.
    ''' </summary>
    Public Class AutoNotificationData

        Public Shared Function qryMMSAutoNotification_CountByTypeTask_Scalar(
            ByVal noticeType As Integer,
            ByVal taskNameId As Integer,
            ByVal activeOnly As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' The Object from DataUtility.ExecuteScalar is returned without conversion, so the
            ' caller must cast it and allow for Nothing or DBNull. activeOnly is sent as a bit
            ' parameter inferred from the Boolean.
            Return DataUtility.ExecuteScalar("qryMMSAutoNotification_CountByTypeTask", {
                New SqlParameter("@noticeType", noticeType),
                New SqlParameter("@taskNameId", taskNameId),
                New SqlParameter("@activeOnly", activeOnly)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSAutoNotification_ListByNoticeTypeEntityOrVendor_Reader(
            ByVal noticeType As Integer,
            ByVal entityId As Long,
            ByVal vendorID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' entityId and vendorID are Long, so both parameters are inferred as bigint. Both are
            ' always sent, and how they combine is decided by the procedure.
            Return DataUtility.ExecuteReader("qryMMSAutoNotification_ListByNoticeTypeEntityOrVendor", {
                New SqlParameter("@noticeType", noticeType),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@vendorID", vendorID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSAutoNotification_ListByNoticeType_Reader(
            ByVal noticeType As Integer,
            ByVal entityList As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' entityList travels as one string parameter in whatever format the procedure expects.
            ' Passing Nothing leaves the parameter unsupplied rather than sending NULL.
            Return DataUtility.ExecuteReader("qryMMSAutoNotification_ListByNoticeType", {New SqlParameter("@noticeType", noticeType), New SqlParameter("@entityList", entityList)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSAutoNotification_ListNonStoreByTypeTask_Reader(
            ByVal noticeType As Integer,
            ByVal taskNameId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAutoNotification_ListNonStoreByTypeTask", {New SqlParameter("@noticeType", noticeType), New SqlParameter("@taskNameId", taskNameId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSAutoNotification_ListStoreByTypeTask_Reader(
            ByVal noticeType As Integer,
            ByVal taskNameId As Integer,
            ByVal entities As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Same pattern as the non-store listing with an extra entities string. The returned
            ' reader must be closed by the caller.
            Return DataUtility.ExecuteReader("qryMMSAutoNotification_ListStoreByTypeTask", {
                New SqlParameter("@noticeType", noticeType),
                New SqlParameter("@taskNameId", taskNameId),
                New SqlParameter("@entities", entities)}, Nothing, transaction)
        End Function

    End Class

End Namespace
