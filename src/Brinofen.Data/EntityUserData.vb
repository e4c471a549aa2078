Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Static wrappers that each send one named query to DataUtility. Arguments are bound as
    ''' SqlParameters by name, and the optional transaction is passed through so several of these
    ''' calls can share one transaction.
    ''' </summary>
    Public Class EntityUserData

        Public Shared Function qryMMSEntityUser_Add(
            ByVal entityIDs As String,
            ByVal userID As Long,
            ByVal isDefault As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' All the entity IDs go to the query as one string in a single call, not one call per
            ' ID. The Integer returned is whatever DataUtility.ExecuteNonQuery reports.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityUser_Add", {
                New SqlParameter("@entityIDs", entityIDs),
                New SqlParameter("@userID", userID),
                New SqlParameter("@isDefault", isDefault)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityUser_DeleteByUserIDExceptBaseEntity(
            ByVal entityIDs As String,
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes entityIDs in the same single-string form as qryMMSEntityUser_Add, together
            ' with the userID the query acts on.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityUser_DeleteByUserIDExceptBaseEntity", {New SqlParameter("@entityIDs", entityIDs), New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityUser_DeleteTemporary(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityUser_DeleteTemporary", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This grant and qryMMSEntityUser_DeleteTemporary are both keyed by userID. The delete
        ''' takes no entityID, so it cannot target a single grant.
        ''' </summary>
        Public Shared Function qryMMSEntityUser_GrantTemporary(
            ByVal userID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityUser_GrantTemporary", {New SqlParameter("@userID", userID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityUser_Update(
            ByVal entityID As Object,
            ByVal userID As Object,
            ByVal isDefault As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' These arguments are Object, so SqlParameter infers each SQL type from the runtime
            ' value. In ADO.NET, DBNull.Value is the value that sends SQL NULL. A parameter whose
            ' Value is Nothing is not sent as NULL.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityUser_Update", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@isDefault", isDefault)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' ListByEntityID and ListByUserID read the same entity-user link from either side. Each
        ''' returns an open reader that the caller owns and must dispose.
        ''' </summary>
        Public Shared Function qryMMSEntityUsers_ListByEntityID_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityUsers_ListByEntityID", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityUsers_ListByUserID_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityUsers_ListByUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
