Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    Public Class ExportEntityAccSystemOwnershipMappingRepository

        Public Shared Function InsertUpdate(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal entityOwnershipID As Object,
            ByVal accountNumber As Object,
            ByVal accountName As Object,
            ByVal accountNumberAdditional As Object,
            ByVal accountNameAdditional As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The argument order here is accountNumber before accountName, the reverse of both
            ' labour mapping methods. Since every argument is Object, a caller copying a labour
            ' call would compile and send the name and number swapped. The scalar goes through
            ' CInt, with the same Nothing-to-0 and DBNull-throws rules.
            Return CInt(DataUtility.ExecuteScalar("ExportEntityAccSystemOwnershipMapping_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@entityOwnershipID", entityOwnershipID),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumberAdditional", accountNumberAdditional),
                New SqlParameter("@accountNameAdditional", accountNameAdditional)}, Nothing, transaction))
        End Function

        Public Shared Function ListByExportEntityIDAndAccSystemID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Sends both keys as BigInt and hands back the open reader; disposing it is the
            ' caller's job.
            Return DataUtility.ExecuteReader("ExportEntityAccSystemOwnershipMapping_ListByExportEntityIDAndAccSystemID", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
