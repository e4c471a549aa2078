Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads a skin number as a Short, keyed by an entity ID or by a user ID.
    ''' </summary>
    Public Class SiteIdentityData

        Public Shared Function qryRENVATECEntity_GetSkin_Scalar(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Short
            ' CShort converts the scalar: Nothing becomes 0, a value above 32767 throws
            ' OverflowException, and DBNull.Value throws InvalidCastException.
            Return CShort(DataUtility.ExecuteScalar("qryRENVATECEntity_GetSkin", {New SqlParameter("@entityId", entityId)}, Nothing, transaction))
        End Function

        Public Shared Function qryRENVATECUser_GetSkin_Scalar(ByVal userId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Short
            ' The same conversion rules apply to the user lookup.
            Return CShort(DataUtility.ExecuteScalar("qryRENVATECUser_GetSkin", {New SqlParameter("@userId", userId)}, Nothing, transaction))
        End Function
    End Class

End Namespace
