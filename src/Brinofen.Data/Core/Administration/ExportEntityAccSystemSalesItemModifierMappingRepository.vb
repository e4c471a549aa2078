Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    Public Class ExportEntityAccSystemSalesItemModifierMappingRepository

        Public Shared Function DeleteSalesItemModifer(
            ByVal modifierMappingId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The mapping key is an Integer sent as Int, while the insert and update take their
            ' values as Object; an ID above 2147483647 cannot be passed here.
            Return DataUtility.ExecuteNonQuery("DeleteSalesItemModifer", {New SqlParameter("@modifierMappingId", modifierMappingId)}, Nothing, transaction)
        End Function

        Public Shared Function InsertSalesItemModifer(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal salesItemID As Object,
            ByVal accountName As Object,
            ByVal accountNumber As Object,
            ByVal accountNameAdditional As Object,
            ByVal accountNumberAdditional As Object,
            ByVal combinedModifierSalesItemId As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' All eight arguments are Object, so DBNull.Value can be sent for any of them. CInt
            ' converts the scalar: Nothing gives 0, and DBNull or a value beyond Int32 throws. The
            ' extra value is bound as @combinedModifierSalesItemId, a name this insert does not
            ' share with the update.
            Return CInt(DataUtility.ExecuteScalar("InsertSalesItemModifer", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountNameAdditional", accountNameAdditional),
                New SqlParameter("@accountNumberAdditional", accountNumberAdditional),
                New SqlParameter("@combinedModifierSalesItemId", combinedModifierSalesItemId)}, Nothing, transaction))
        End Function

        Public Shared Function ListAllByExportEntityIDAndAccSystemID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Returns every modifier mapping for the export entity and accounting system pair as
            ' an open reader; the caller must dispose it.
            Return DataUtility.ExecuteReader("ListAllByExportEntityIDAndAccSystemID", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function

        Public Shared Function ListByExportEntityIDAndAccSystemIDAndSalesItemId_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal salesItemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Narrows the list by a third Long key, @salesItemId, sent as BigInt. All three keys
            ' are Long, so their order is the caller's responsibility.
            Return DataUtility.ExecuteReader("ListByExportEntityIDAndAccSystemIDAndSalesItemId", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@salesItemId", salesItemId)}, Nothing, transaction)
        End Function

        Public Shared Function UpdateSalesItemModifer(
            ByVal entityAccSystemSalesItemModifierMappingID As Object,
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal salesItemID As Object,
            ByVal accountName As Object,
            ByVal accountNumber As Object,
            ByVal accountNameAdditional As Object,
            ByVal accountNumberAdditional As Object,
            ByVal combinedId As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Unlike InsertSalesItemModifer, this returns the Integer from ExecuteNonQuery rather
            ' than a converted scalar. The combined value is bound as @combinedId, not
            ' @combinedModifierSalesItemId, so each name must match its own procedure. With nine
            ' Object arguments, a misordered call compiles without complaint.
            Return DataUtility.ExecuteNonQuery("UpdateSalesItemModifer", {
                New SqlParameter("@entityAccSystemSalesItemModifierMappingID", entityAccSystemSalesItemModifierMappingID),
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountNameAdditional", accountNameAdditional),
                New SqlParameter("@accountNumberAdditional", accountNumberAdditional),
                New SqlParameter("@combinedId", combinedId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
