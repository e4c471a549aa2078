Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Partial Public Class SalesItemData

        Public Shared Function qryMMSSalesItem_UpdateDetails(
            ByVal salesItem As Global.Brinofen.Inventory.BusinessObjects.SalesItem,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItem_UpdateDetails", RepositoryMapper.Parameters("salesItem", salesItem), Nothing, transaction)
        End Function

    End Class

End Namespace
