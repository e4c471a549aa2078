Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    Public Class ExportEntityAccSystemLabourJobTypeMappingRepository

        Public Shared Function InsertUpdate(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal jobID As Object,
            ByVal accountName As Object,
            ByVal accountNumber As Object,
            ByVal accountNameAdditional As Object,
            ByVal accountNumberAdditional As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Every argument is typed Object, so a caller can pass DBNull.Value to send SQL NULL,
            ' and each value's runtime type sets its SqlDbType: a Long goes as BigInt, a String as
            ' NVarChar. CInt then converts the scalar: a Decimal 15 gives 15, Nothing gives 0,
            ' DBNull throws, and anything above 2147483647 throws OverflowException.
            Return CInt(DataUtility.ExecuteScalar("ExportEntityAccSystemLabourJobTypeMapping_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@jobID", jobID),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountNameAdditional", accountNameAdditional),
                New SqlParameter("@accountNumberAdditional", accountNumberAdditional)}, Nothing, transaction))
        End Function

        Public Shared Function ListByExportEntityIDAndAccSystemID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Filters on the export entity and accounting system keys, both sent as BigInt, and
            ' returns an open reader that the caller must dispose.
            Return DataUtility.ExecuteReader("ExportEntityAccSystemLabourJobTypeMapping_ListByExportEntityIDAndAccSystemID", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
