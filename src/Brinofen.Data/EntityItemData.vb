Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Collects the per-entity item commands as shared functions with no stored state. Each builds
    ''' SqlParameter values and calls DataUtility: ExecuteDataSet for tables, ExecuteReader for
    ''' _Reader methods and ExecuteNonQuery for every write. Three writes, the insert, update and
    ''' update-all, take their parameters from RepositoryMapper.Parameters for an entityItem Object
    ''' instead of listing them. The rest spell each parameter out. Lists of item IDs travel as a
    ''' single String. The _Reader suffix is not part of the command name, and only DataSet methods
    ''' take a connection.
    ''' </summary>
    Public Class EntityItemData

        Public Shared Function qryMMSEntityItem_CalculateAndUpdateUPTQuantityFromDailyStockBalance(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends only @entityId; the OnStockCountApplied variant below adds
            ' @transactionStockCountId.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityItem_CalculateAndUpdateUPTQuantityFromDailyStockBalance", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_CalculateAndUpdateUPTQuantityFromDailyStockBalanceOnStockCountApplied(
            ByVal entityId As Long,
            ByVal transactionStockCountId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' If the stock count was written in a transaction that is not yet committed, pass that
            ' same transaction here so this command runs inside it rather than on a separate path.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityItem_CalculateAndUpdateUPTQuantityFromDailyStockBalanceOnStockCountApplied", {New SqlParameter("@entityId", entityId), New SqlParameter("@transactionStockCountId", transactionStockCountId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_GetByEntityIDItemID(
            ByVal entityId As Long,
            ByVal itemId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' DataSet twin of qryMMSEntityItem_GetByEntityIDItemID_Reader: same command and same
            ' two Long parameters.
            Return DataUtility.ExecuteDataSet("qryMMSEntityItem_GetByEntityIDItemID", {New SqlParameter("@entityId", entityId), New SqlParameter("@itemId", itemId)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_GetByEntityIDItemID_Reader(
            ByVal entityId As Long,
            ByVal itemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityItem_GetByEntityIDItemID", {New SqlParameter("@entityId", entityId), New SqlParameter("@itemId", itemId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_GetByEntityIDItemIDs(
            ByVal entityId As Long,
            ByVal itemIdList As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' itemIdList is one String holding many IDs and, with no delimiter argument, is sent
            ' exactly as formatted. Text such as "5,9,12" reaches @itemIdList unchanged.
            Return DataUtility.ExecuteDataSet("qryMMSEntityItem_GetByEntityIDItemIDs", {New SqlParameter("@entityId", entityId), New SqlParameter("@itemIdList", itemIdList)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_GetLastCostUpdateForInUseItems_Reader(
            ByVal itemCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Keyed by the item code String rather than by an item or entity ID.
            Return DataUtility.ExecuteReader("qryMMSEntityItem_GetLastCostUpdateForInUseItems", {New SqlParameter("@itemCode", itemCode)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_GetPollingInfo(
            ByVal entityId As Long,
            ByVal itemIdList As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityItem_GetPollingInfo", {New SqlParameter("@entityId", entityId), New SqlParameter("@itemIdList", itemIdList)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_GetTax_Reader(
            ByVal entityId As Long,
            ByVal itemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The returned IDataReader is IDisposable, so callers should dispose it after reading
            ' the tax row or rows.
            Return DataUtility.ExecuteReader("qryMMSEntityItem_GetTax", {New SqlParameter("@entityId", entityId), New SqlParameter("@itemId", itemId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_Insert(
            ByVal entityItem As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter array comes entirely from RepositoryMapper.Parameters("entityItem",
            ' entityItem), so what is sent depends on that mapping and the object passed, not on
            ' anything in this method.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityItem_Insert", RepositoryMapper.Parameters("entityItem", entityItem), Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_InsertForAllEntity(
            ByVal itemId As Long,
            ByVal status As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' status is a Byte, so SqlParameter infers TinyInt, and a caller converting an Integer
            ' above 255 gets an OverflowException before this runs. The call carries an item but
            ' no entity.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityItem_InsertForAllEntity", {New SqlParameter("@itemId", itemId), New SqlParameter("@status", status)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_ListByEntityID(
            ByVal entityId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityItem_ListByEntityID", {New SqlParameter("@entityId", entityId)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_ListByItemID_Reader(
            ByVal itemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Lists by item alone, across whatever entities the command returns; the reader should
            ' be disposed after use.
            Return DataUtility.ExecuteReader("qryMMSEntityItem_ListByItemID", {New SqlParameter("@itemId", itemId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_ListCountTypeByMultiItemIds(
            ByVal entityId As Long,
            ByVal itemIdList As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes the same entityId and itemIdList pair as qryMMSEntityItem_GetByEntityIDItemIDs
            ' and qryMMSEntityItem_GetPollingInfo; only the command differs.
            Return DataUtility.ExecuteDataSet("qryMMSEntityItem_ListCountTypeByMultiItemIds", {New SqlParameter("@entityId", entityId), New SqlParameter("@itemIdList", itemIdList)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_Update(
            ByVal entityItem As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityItem_Update", RepositoryMapper.Parameters("entityItem", entityItem), Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_UpdateAll(
            ByVal entityItem As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Same mapper call and key as qryMMSEntityItem_Update. The two differ only in command
            ' name, so any difference in which columns change lies in the command.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityItem_UpdateAll", RepositoryMapper.Parameters("entityItem", entityItem), Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_UpdateAverageCost(
            ByVal entityId As Long,
            ByVal itemId As Long,
            ByVal averageCost As Nullable(Of Decimal),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' averageCost is Nullable(Of Decimal). An empty one boxes to Nothing, so @averageCost
            ' is created with a Nothing value, while a filled one goes as Decimal.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityItem_UpdateAverageCost", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@averageCost", averageCost)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_UpdateForVendorEntityItemImport(
            ByVal entityId As Long,
            ByVal itemId As Long,
            ByVal performStockCount As Boolean,
            ByVal updatePerformStockCount As Boolean,
            ByVal purchaseUnitId As Nullable(Of Short),
            ByVal updatePurchaseUnit As Boolean,
            ByVal stockCountUnit2Id As Nullable(Of Short),
            ByVal updateStockTakeInner As Boolean,
            ByVal reportingUnitId As Short,
            ByVal updateReportingUnit As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Values and their update flags are sent in pairs, and all ten parameters are always
            ' sent whatever the flags say, so applying or skipping a value is left to the command.
            ' stockCountUnit2Id pairs with updateStockTakeInner. reportingUnitId is a plain Short
            ' and can never be Nothing, unlike the two nullable unit IDs.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityItem_UpdateForVendorEntityItemImport", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@performStockCount", performStockCount),
                New SqlParameter("@updatePerformStockCount", updatePerformStockCount),
                New SqlParameter("@purchaseUnitId", purchaseUnitId),
                New SqlParameter("@updatePurchaseUnit", updatePurchaseUnit),
                New SqlParameter("@stockCountUnit2Id", stockCountUnit2Id),
                New SqlParameter("@updateStockTakeInner", updateStockTakeInner),
                New SqlParameter("@reportingUnitId", reportingUnitId),
                New SqlParameter("@updateReportingUnit", updateReportingUnit)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_UpdateFromVendorItem(
            ByVal vendorId As Long,
            ByVal itemId As Long,
            ByVal vendorCode As String,
            ByVal updatePerformStockCount As Boolean,
            ByVal updatePurchaseUnit As Boolean,
            ByVal updateStockTakeInner As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Driven by a vendor ID and vendorCode rather than an entity, with three update flags
            ' but no unit values, so the values themselves are not supplied by this call.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityItem_UpdateFromVendorItem", {
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@updatePerformStockCount", updatePerformStockCount),
                New SqlParameter("@updatePurchaseUnit", updatePurchaseUnit),
                New SqlParameter("@updateStockTakeInner", updateStockTakeInner)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityItem_UpdateInventoryUnitCost(
            ByVal entityId As Long,
            ByVal itemId As Long,
            ByVal inventoryUnitCost As Double,
            ByVal userName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' inventoryUnitCost is a Double, inferred as Float, unlike the Decimal used by
            ' qryMMSEntityItem_UpdateAverageCost, so a value such as 0.1 is sent in binary
            ' floating point. userName goes with it as a String.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityItem_UpdateInventoryUnitCost", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@inventoryUnitCost", inventoryUnitCost),
                New SqlParameter("@userName", userName)}, Nothing, transaction)
        End Function

    End Class

End Namespace
