Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module InventoryData

        Public Function qryMMSInventory_AddProduction(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AddProduction", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AddPurchase(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AddPurchase", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForFulfillmentDispatch(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForFulfillmentDispatch", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForInternalUse(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForInternalUse", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForProduction(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForProduction", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForProductionUse(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForProductionUse", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForPurchase(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForPurchase", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForPurchaseReturn(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForPurchaseReturn", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForSale(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForSale", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForStockCount(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForStockCount", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForTransferIn(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForTransferIn", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForTransferOut(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForTransferOut", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_AdjustForWaste(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForWaste", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_DeductEOD(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_DeductEOD", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_DeductInternalUse(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_DeductInternalUse", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_DeductProductionUse(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_DeductProductionUse", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_DeductSale(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_DeductSale", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_DeductWaste(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_DeductWaste", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_FulfillmentDispatch(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_FulfillmentDispatch", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_GetItemCountByGroup_Reader(ByVal entityID As Long, ByVal periodDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInventory_GetItemCountByGroup", {New SqlParameter("@entityID", entityID), New SqlParameter("@periodDate", periodDate)}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_GetItemCountSummary_Reader(ByVal entityID As Long, ByVal monthEndDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInventory_GetItemCountSummary", {New SqlParameter("@entityID", entityID), New SqlParameter("@monthEndDate", monthEndDate)}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_ListStockValuesByTransactionStockCountLocationID_Reader(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal transactionStockCountLocationID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInventory_ListStockValuesByTransactionStockCountLocationID", {New SqlParameter("@entityID", entityID), New SqlParameter("@startDate", startDate), New SqlParameter("@endDate", endDate), New SqlParameter("@transactionStockCountLocationID", transactionStockCountLocationID)}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_ListValuesByItemID_Reader(ByVal entityID As Long, ByVal itemID As Long, ByVal startDate As Date, ByVal endDate As Date, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInventory_ListValuesByItemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemID", itemID), New SqlParameter("@startDate", startDate), New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_PurchaseReturn(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_PurchaseReturn", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_StockCount(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_StockCount", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_StockCountChange(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_StockCountChange", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_TransferIn(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_TransferIn", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSInventory_TransferOut(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_TransferOut", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryRENVATECInventory_FulfillmentCommit(ByVal entityID As Long, ByVal itemID As Long, ByVal commitQty As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECInventory_FulfillmentCommit", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemID", itemID), New SqlParameter("@commitQty", commitQty)}, Nothing, transaction)
        End Function
    End Module

End Namespace
