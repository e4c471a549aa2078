Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class ApplicationData

        Public Shared Function qryRENVATECApplication_Insert(
            ByVal applicationId As Long,
            ByVal created As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Both applicationId and created come from the caller, and nothing here generates or
            ' checks them. The Integer from ExecuteNonQuery is returned unchanged.
            Return DataUtility.ExecuteNonQuery("qryRENVATECApplication_Insert", {New SqlParameter("@applicationId", applicationId), New SqlParameter("@created", created)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECApplications_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes no inputs and returns an open reader that the caller must dispose.
            Return DataUtility.ExecuteReader("qryRENVATECApplications_List", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
