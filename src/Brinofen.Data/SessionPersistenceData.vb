Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Two Shared wrappers for per-user key and value storage. One reads the rows for a user ID,
    ''' the other saves one key and value. In both, the user ID is a Long sent as bigint.
    ''' </summary>
    Public Class SessionPersistenceData

        Public Shared Function qryRENVATECSessionPersistence_GetForUser_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSessionPersistence_GetForUser", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSessionPersistence_Save(
            ByVal userId As Long,
            ByVal key As String,
            ByVal val As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' A Nothing val leaves the parameter value null rather than DBNull.Value.
            Return DataUtility.ExecuteNonQuery("qryRENVATECSessionPersistence_Save", {New SqlParameter("@userId", userId), New SqlParameter("@key", key), New SqlParameter("@val", val)}, Nothing, transaction)
        End Function
    End Class

End Namespace
