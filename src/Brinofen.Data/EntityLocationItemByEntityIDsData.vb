Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module EntityLocationItemByEntityIDsData

        Public Function qryMMSEntityLocationItemByEntityIDs_Insert(ByVal itemIDs As String, ByVal entityIDs As String, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItemByEntityIDs_Insert", {New SqlParameter("@itemIDs", itemIDs), New SqlParameter("@entityIDs", entityIDs)}, Nothing, transaction, timeout)
        End Function
    End Module

End Namespace
