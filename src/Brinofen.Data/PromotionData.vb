Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Maintains links between a promotion and its sales items: insert and delete by the
    ''' promotionID and salesItemID pair, plus a DataSet select by promotion.
    ''' </summary>
    Public Class PromotionData

        ''' <summary>
        ''' Returns the Integer from ExecuteNonQuery and passes the timeout through; both ids are
        ''' Long, so they are sent as bigint.
        ''' </summary>
        Public Shared Function qryMMSPromotionSalesItem_Delete(
            ByVal promotionID As Long,
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionSalesItem_Delete", {New SqlParameter("@promotionID", promotionID), New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same pair as the delete. To change an item's promotion as one unit, pass the
        ''' same SqlTransaction to the delete and to this insert.
        ''' </summary>
        Public Shared Function qryMMSPromotionSalesItem_Insert(
            ByVal promotionID As Long,
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPromotionSalesItem_Insert", {New SqlParameter("@promotionID", promotionID), New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Selects by promotionID alone and returns the linked items as a DataSet; the table name,
        ''' connection, transaction and timeout are forwarded.
        ''' </summary>
        Public Shared Function qryMMSPromotionSalesItem_Select(
            ByVal promotionID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSPromotionSalesItem_Select", {New SqlParameter("@promotionID", promotionID)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
