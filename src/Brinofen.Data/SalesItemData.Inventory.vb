Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Partial Public Class SalesItemData

        ''' <summary>
        ''' salesItem must not be Nothing, because its SalesItemID is read directly.
        ''' </summary>
        Public Shared Function qryMMSSalesItem_UpdateDetails(
            ByVal salesItem As Global.Brinofen.Inventory.BusinessObjects.SalesItem,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The ?. chain gives Nothing when any link is missing, and If then sends DBNull so the
            ' procedure receives SQL NULL. CObj gives both branches the common type Object.
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItem_UpdateDetails", {New SqlParameter("@salesItemID", salesItem.SalesItemID),
                New SqlParameter("@productCostClassification", If(salesItem.SalesItemProductCostClassification?.ProductCostClassification?.Name, CObj(DBNull.Value)))}, Nothing, transaction)
        End Function

    End Class

End Namespace
