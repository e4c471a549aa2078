Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    Public Class ExportEntityAccSystemAccountClassRepository

        Public Shared Function GetAccountExportColumns_Reader(
            ByVal exportEntityId As Long,
            ByVal accSystemId As Long,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' All three keys are Long and are sent as BigInt in the order exportEntityId,
            ' accSystemId, entityId, so a swapped pair would still compile. The reader comes back
            ' open for the caller to dispose.
            Return DataUtility.ExecuteReader("GetAccountExportColumns", {
                New SqlParameter("@exportEntityId", exportEntityId),
                New SqlParameter("@accSystemId", accSystemId),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function GetExportEntityIdByEntityIdAccSystemId_Scalar(
            ByVal entityId As Long,
            ByVal accSystemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' CLng converts whatever ExecuteScalar returns: an Integer 7 becomes 7L, Nothing
            ' becomes 0, and DBNull.Value throws InvalidCastException. A Nothing result is
            ' therefore indistinguishable from a stored ID of 0.
            Return CLng(DataUtility.ExecuteScalar("GetExportEntityIdByEntityIdAccSystemId", {New SqlParameter("@entityId", entityId), New SqlParameter("@accSystemId", accSystemId)}, Nothing, transaction))
        End Function
    End Class

End Namespace
