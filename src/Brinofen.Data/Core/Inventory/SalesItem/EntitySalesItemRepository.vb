Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Inventory.SalesItem

    Public Class EntitySalesItemRepository

        ''' <summary>
        ''' Takes nothing but the optional transaction, so the command alone decides which rows it
        ''' updates; returns the affected row count.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_UpdateSampleItems_QUAREBEX(
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItem_UpdateSampleItems_QUAREBEX", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
