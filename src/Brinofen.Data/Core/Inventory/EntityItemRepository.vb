Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Inventory

    Public Class EntityItemRepository

        Public Shared Function UpdateAllEntityItemsUOMFromVendor(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("UpdateAllEntityItemsUOMFromVendor", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function UpdateEntityItemUnitsFromVendor(
            ByVal entityID As Long,
            ByVal vendorId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("UpdateEntityItemUnitsFromVendor", {New SqlParameter("@entityID", entityID), New SqlParameter("@vendorId", vendorId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
