Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Turns item, item-quantity, item-balance, bill-of-materials, item-selector and sales-category
    ''' arguments into SqlParameter arrays. Each array goes to one DataUtility call, together with a
    ''' command name equal to the function's own name minus any trailing _Reader or _Scalar.
    ''' ExecuteDataSet returns a DataSet, ExecuteReader an IDataReader and ExecuteNonQuery an
    ''' Integer; ExecuteScalar results are converted with CInt, CLng or CDbl.
    ''' Update_qryMMSItem_GetByItemID is the one function that goes through
    ''' DataSetUpdate.SaveChanges instead, sending a DataSet under its own name. No state is kept
    ''' between calls; the optional SqlTransaction that each function forwards is how callers tie
    ''' calls together. A timeout is accepted only by three item-balance functions.
    ''' </summary>
    Public Module ItemData

        ''' <summary>
        ''' Sends one item code and returns the matching rows in a DataSet. Whether the code exists
        ''' has to be read from those rows, because no Boolean or count is returned.
        ''' </summary>
        Public Function qryMMSItem_CheckIfItemCodeExists(
            ByVal itemCode As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_CheckIfItemCodeExists", {New SqlParameter("@itemCode", itemCode)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' CInt converts ExecuteScalar's result. Nothing becomes 0, a fractional value rounds to
        ''' even (2.5 gives 2, 3.5 gives 4), and DBNull.Value or non-numeric text throws
        ''' InvalidCastException.
        ''' </summary>
        Public Function qryMMSItem_CheckIfItemLinkedToSalesItem_Scalar(
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSItem_CheckIfItemLinkedToSalesItem", {New SqlParameter("@itemID", itemID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Item activity at one entity between two DateTimes. The delivery, recipe-usage, transfer
        ''' and waste readers below take the same four arguments in the same order, so one set of
        ''' values can drive all of them.
        ''' </summary>
        Public Function qryMMSItem_GetActivityWithBeginningAndEnding_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Both dates are inferred as SQL DateTime. An unset DateTime lies below that type's
            ' smallest value, so SqlClient throws SqlTypeException.
            Return DataUtility.ExecuteReader("qryMMSItem_GetActivityWithBeginningAndEnding", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Function qryMMSItem_GetByItemCode_Reader(
            ByVal itemCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_GetByItemCode", {New SqlParameter("@itemCode", itemCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form of the id lookup. Its default tableName "table0" is also the default of
        ''' Update_qryMMSItem_GetByItemID, which hands a DataSet to DataSetUpdate.SaveChanges, so
        ''' the two line up when neither is overridden.
        ''' </summary>
        Public Function qryMMSItem_GetByItemID(
            ByVal itemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_GetByItemID", {New SqlParameter("@itemID", itemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of the same command. The returned IDataReader is IDisposable and should be
        ''' disposed once read.
        ''' </summary>
        Public Function qryMMSItem_GetByItemID_Reader(ByVal itemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_GetByItemID", {New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads store settings for an item at one entity. qryMMSItem_UpdateDefaultStoreSettings
        ''' writes settings by item id alone and takes no entity id.
        ''' </summary>
        Public Function qryMMSItem_GetDefaultStoreSettings_Reader(
            ByVal itemID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_GetDefaultStoreSettings", {New SqlParameter("@itemID", itemID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deliveries over the date range. entityID comes before itemID and both are Long, so a
        ''' swap compiles.
        ''' </summary>
        Public Function qryMMSItem_GetDeliveriesByItemId_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_GetDeliveriesByItemId", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' CLng converts the scalar: Nothing gives 0, a fractional value rounds to even, and
        ''' DBNull.Value throws InvalidCastException. If no item matches and Nothing is passed
        ''' through, the caller gets 0 instead of an error.
        ''' </summary>
        Public Function qryMMSItem_GetIdFromCode_Scalar(ByVal itemCode As String, Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryMMSItem_GetIdFromCode", {New SqlParameter("@itemCode", itemCode)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Polling info for one item id, offered only as a reader.
        ''' </summary>
        Public Function qryMMSItem_GetPollingInfo_Reader(ByVal itemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_GetPollingInfo", {New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Recipe usage over the range, with the same four parameters as the activity reader.
        ''' </summary>
        Public Function qryMMSItem_GetRecipeUsage_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_GetRecipeUsage", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Transfers in. The next function, for transfers out, takes identical arguments and
        ''' differs only by command name.
        ''' </summary>
        Public Function qryMMSItem_GetTransferInByItemId_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_GetTransferInByItemId", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Outgoing counterpart of the transfer-in reader.
        ''' </summary>
        Public Function qryMMSItem_GetTransferOutByItemId_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_GetTransferOutByItemId", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Waste for the item over the range. It has the same parameters as the other date-range
        ''' readers.
        ''' </summary>
        Public Function qryMMSItem_GetWasteByItemId_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_GetWasteByItemId", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Inserts an item from its code alone and returns the command's rows as a DataSet rather
        ''' than a count. qryMMSItem_InsertAllFields instead returns the id through a ByRef
        ''' argument.
        ''' </summary>
        Public Function qryMMSItem_Insert(
            ByVal itemCode As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_Insert", {New SqlParameter("@itemCode", itemCode)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Inserts an item with all of its columns. Every value argument is Object, so DBNull.Value
        ''' can be passed for SQL NULL, while a Nothing argument is treated as not supplied.
        ''' SqlParameter infers each type from the runtime value, so one parameter may go out as
        ''' different SQL types from call to call. With dozens of same-typed positional arguments, a
        ''' misplaced one compiles silently; name:= arguments guard against that.
        ''' </summary>
        Public Function qryMMSItem_InsertAllFields(
            ByVal itemCode As Object,
            ByVal description As Object,
            ByVal barcode As Object,
            ByVal groupID As Object,
            ByVal itemKitID As Object,
            ByVal supplier As Object,
            ByVal salesUnitPrice As Object,
            ByVal brand_Make As Object,
            ByVal flavour_Model As Object,
            ByVal itemSize As Object,
            ByVal purchaseUnit As Object,
            ByVal itemClassID As Object,
            ByVal salesUnit As Object,
            ByVal inventoryUnit As Object,
            ByVal inventoryUnitCost As Object,
            ByVal performStockTake As Object,
            ByVal performStockTakeAnalysis As Object,
            ByVal performSalesAnalysis As Object,
            ByVal itemSalesCategoryID As Object,
            ByVal subCategoryID As Object,
            ByVal baseUnit As Object,
            ByVal performForecast As Object,
            ByVal forecastUnit As Object,
            ByVal classCode As Object,
            ByVal itemType As Object,
            ByVal taxableFlag As Object,
            ByVal trackSalesFlag As Object,
            ByVal averageCost As Object,
            ByVal lastCost As Object,
            ByVal lastSalesDate As Object,
            ByVal lastSalesReturnDate As Object,
            ByVal lastPurcahseDate As Object,
            ByVal lastPurchaseRetrunDate As Object,
            ByVal lastVendor As Object,
            ByVal manufacturerID As Object,
            ByVal easyOrderFlag As Object,
            ByVal itemRoyaltyGroupID As Object,
            ByVal subGroupID As Object,
            ByVal stocktakeUnit1 As Object,
            ByVal stocktakeUnit2 As Object,
            ByVal stocktakeUnit4 As Object,
            ByVal trackSales As Object,
            ByVal rebate As Object,
            ByVal stocktakeGroupID As Object,
            ByVal yieldClassID As Object,
            ByVal includeInYield As Object,
            ByVal lastPriceChange As Object,
            ByVal lastPriceChangeUpdatedBy As Object,
            ByVal countType As Object,
            ByVal otherID As Object,
            ByVal inventoryUpdateMethod As Object,
            ByVal orderClassID As Object,
            ByVal multiOrder As Object,
            ByVal expiryTime As Object,
            ByVal orderCategoryID As Object,
            ByVal localOrderItem As Object,
            ByVal includeInForecast As Object,
            ByVal description2 As Object,
            ByVal purchasesItemDeptID As Object,
            ByVal brandID As Object,
            ByVal preparationUnitID As Object,
            ByVal preparationGroupID As Object,
            ByVal preparationThawGroupID As Object,
            ByVal genericItem As Object,
            ByVal replacementItem As Object,
            ByVal outerBarcode As Object,
            ByVal productionUnitID As Object,
            ByVal yieldUnitID As Object,
            ByVal yieldQty As Object,
            ByVal bomQty As Object,
            ByVal lowVariance As Object,
            ByVal highVariance As Object,
            ByVal uptDepletionItem As Object,
            ByVal pullFromStockroom As Object,
            ByVal ingredientTypeID As Object,
            ByVal newItemComment As Object,
            ByRef itemID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' @itemID is an InputOutput BigInt seeded with the caller's itemID. This same
            ' SqlParameter instance is put into the array below, so its Value can be read after
            ' the command runs.
            Dim itemIDParameter As New SqlParameter("@itemID", SqlDbType.BigInt) With {.Direction = ParameterDirection.InputOutput, .Value = itemID}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSItem_InsertAllFields", {
                New SqlParameter("@itemCode", itemCode),
                New SqlParameter("@description", description),
                New SqlParameter("@barcode", barcode),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@itemKitID", itemKitID),
                New SqlParameter("@supplier", supplier),
                New SqlParameter("@salesUnitPrice", salesUnitPrice),
                New SqlParameter("@brand_Make", brand_Make),
                New SqlParameter("@flavour_Model", flavour_Model),
                New SqlParameter("@itemSize", itemSize),
                New SqlParameter("@purchaseUnit", purchaseUnit),
                New SqlParameter("@itemClassID", itemClassID),
                New SqlParameter("@salesUnit", salesUnit),
                New SqlParameter("@inventoryUnit", inventoryUnit),
                New SqlParameter("@inventoryUnitCost", inventoryUnitCost),
                New SqlParameter("@performStockTake", performStockTake),
                New SqlParameter("@performStockTakeAnalysis", performStockTakeAnalysis),
                New SqlParameter("@performSalesAnalysis", performSalesAnalysis),
                New SqlParameter("@itemSalesCategoryID", itemSalesCategoryID),
                New SqlParameter("@subCategoryID", subCategoryID),
                New SqlParameter("@baseUnit", baseUnit),
                New SqlParameter("@performForecast", performForecast),
                New SqlParameter("@forecastUnit", forecastUnit),
                New SqlParameter("@classCode", classCode),
                New SqlParameter("@itemType", itemType),
                New SqlParameter("@taxableFlag", taxableFlag),
                New SqlParameter("@trackSalesFlag", trackSalesFlag),
                New SqlParameter("@averageCost", averageCost),
                New SqlParameter("@lastCost", lastCost),
                New SqlParameter("@lastSalesDate", lastSalesDate),
                New SqlParameter("@lastSalesReturnDate", lastSalesReturnDate),
                New SqlParameter("@lastPurcahseDate", lastPurcahseDate),
                New SqlParameter("@lastPurchaseRetrunDate", lastPurchaseRetrunDate),
                New SqlParameter("@lastVendor", lastVendor),
                New SqlParameter("@manufacturerID", manufacturerID),
                New SqlParameter("@easyOrderFlag", easyOrderFlag),
                New SqlParameter("@itemRoyaltyGroupID", itemRoyaltyGroupID),
                New SqlParameter("@subGroupID", subGroupID),
                New SqlParameter("@stocktakeUnit1", stocktakeUnit1),
                New SqlParameter("@stocktakeUnit2", stocktakeUnit2),
                New SqlParameter("@stocktakeUnit4", stocktakeUnit4),
                New SqlParameter("@trackSales", trackSales),
                New SqlParameter("@rebate", rebate),
                New SqlParameter("@stocktakeGroupID", stocktakeGroupID),
                New SqlParameter("@yieldClassID", yieldClassID),
                New SqlParameter("@includeInYield", includeInYield),
                New SqlParameter("@lastPriceChange", lastPriceChange),
                New SqlParameter("@lastPriceChangeUpdatedBy", lastPriceChangeUpdatedBy),
                New SqlParameter("@countType", countType),
                New SqlParameter("@otherID", otherID),
                New SqlParameter("@inventoryUpdateMethod", inventoryUpdateMethod),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@multiOrder", multiOrder),
                New SqlParameter("@expiryTime", expiryTime),
                New SqlParameter("@orderCategoryID", orderCategoryID),
                New SqlParameter("@localOrderItem", localOrderItem),
                New SqlParameter("@includeInForecast", includeInForecast),
                New SqlParameter("@description2", description2),
                New SqlParameter("@purchasesItemDeptID", purchasesItemDeptID),
                New SqlParameter("@brandID", brandID),
                New SqlParameter("@preparationUnitID", preparationUnitID),
                New SqlParameter("@preparationGroupID", preparationGroupID),
                New SqlParameter("@preparationThawGroupID", preparationThawGroupID),
                New SqlParameter("@genericItem", genericItem),
                New SqlParameter("@replacementItem", replacementItem),
                New SqlParameter("@outerBarcode", outerBarcode),
                New SqlParameter("@productionUnitID", productionUnitID),
                New SqlParameter("@yieldUnitID", yieldUnitID),
                New SqlParameter("@yieldQty", yieldQty),
                New SqlParameter("@bomQty", bomQty),
                New SqlParameter("@lowVariance", lowVariance),
                New SqlParameter("@highVariance", highVariance),
                New SqlParameter("@uptDepletionItem", uptDepletionItem),
                New SqlParameter("@pullFromStockroom", pullFromStockroom),
                New SqlParameter("@ingredientTypeID", ingredientTypeID),
                New SqlParameter("@newItemComment", newItemComment),
                itemIDParameter}, Nothing, transaction)
            ' itemID is assigned only after ExecuteNonQuery returns, so if the call throws it
            ' keeps what the caller passed. For example, if the command sets @itemID to 1234,
            ' itemID comes back holding a boxed Long 1234; if the command sets NULL, it comes back
            ' as DBNull.Value.
            itemID = itemIDParameter.Value
            Return result
        End Function

        Public Function qryMMSItem_InsertOther(ByVal key As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItem_InsertOther", {New SqlParameter("@key", key)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' No-argument reader over all items.
        ''' </summary>
        Public Function qryMMSItem_ListAllItems_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListAllItems", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All units loaded into a DataSet, with no filter.
        ''' </summary>
        Public Function qryMMSItem_ListAllUnits(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListAllUnits", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Function qryMMSItem_ListBomByGroup_Reader(
            ByVal itemGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListBomByGroup", {New SqlParameter("@itemGroupID", itemGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' characteristicValueID is Integer, so the parameter goes out as SQL Int rather than the
        ''' BigInt used for Long ids.
        ''' </summary>
        Public Function qryMMSItem_ListByCharacteristicValueID_Reader(
            ByVal characteristicValueID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByCharacteristicValueID", {New SqlParameter("@characteristicValueID", characteristicValueID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Dropdown search by text for one entity and order class. search is sent unchanged, with
        ''' nothing added to it here. The BySupplier variant below adds vendorID and is otherwise
        ''' the same call.
        ''' </summary>
        Public Function qryMMSItem_ListByDescriptionEntityForDDL_Reader(
            ByVal entityID As Long,
            ByVal search As String,
            ByVal orderClassId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByDescriptionEntityForDDL", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@search", search),
                New SqlParameter("@orderClassId", orderClassId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adds vendorID between search and orderClassId. entityID and vendorID are both Long, so
        ''' their positions must match.
        ''' </summary>
        Public Function qryMMSItem_ListByDescriptionEntityForDDLBySupplier_Reader(
            ByVal entityID As Long,
            ByVal search As String,
            ByVal vendorID As Long,
            ByVal orderClassId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByDescriptionEntityForDDLBySupplier", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@search", search),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@orderClassId", orderClassId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All items for one entity as a DataSet.
        ''' </summary>
        Public Function qryMMSItem_ListByEntityForDDL(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListByEntityForDDL", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader listing for one entity.
        ''' </summary>
        Public Function qryMMSItem_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Entity and group filter. Both ids are Long, so a swapped call compiles.
        ''' </summary>
        Public Function qryMMSItem_ListByEntityIDGroupId(
            ByVal entityID As Long,
            ByVal groupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListByEntityIDGroupId", {New SqlParameter("@entityID", entityID), New SqlParameter("@groupID", groupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' plStatus is Short and goes out as SmallInt. groupID, brandID and searchText are passed
        ''' through as given.
        ''' </summary>
        Public Function qryMMSItem_ListByFilter(
            ByVal groupID As Long,
            ByVal brandID As Long,
            ByVal plStatus As Short,
            ByVal searchText As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListByFilter", {
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@brandID", brandID),
                New SqlParameter("@plStatus", plStatus),
                New SqlParameter("@searchText", searchText)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader listing for one group id.
        ''' </summary>
        Public Function qryMMSItem_ListByGroup_Reader(ByVal groupID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByGroup", {New SqlParameter("@groupID", groupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' fromEntityID and toEntityID are adjacent Longs, so reversing them compiles and sends
        ''' each id under the other's name.
        ''' </summary>
        Public Function qryMMSItem_ListByGroupAvailableAcrossEntitiesForDDL(
            ByVal fromEntityID As Long,
            ByVal toEntityID As Long,
            ByVal itemGroupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListByGroupAvailableAcrossEntitiesForDDL", {
                New SqlParameter("@fromEntityID", fromEntityID),
                New SqlParameter("@toEntityID", toEntityID),
                New SqlParameter("@itemGroupID", itemGroupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Group-only dropdown list as a DataSet.
        ''' </summary>
        Public Function qryMMSItem_ListByGroupForDDL(
            ByVal groupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListByGroupForDDL", {New SqlParameter("@groupID", groupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Group-based counterpart of the text-search dropdown. The BySupplier form below adds
        ''' vendorID between groupID and orderClassId.
        ''' </summary>
        Public Function qryMMSItem_ListByGroupIDEntityForDDL_Reader(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal orderClassId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByGroupIDEntityForDDL", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@orderClassId", orderClassId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same as the previous function plus a vendor filter. Three Long ids sit side by side in
        ''' the signature.
        ''' </summary>
        Public Function qryMMSItem_ListByGroupIDEntityForDDLBySupplier_Reader(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal vendorID As Long,
            ByVal orderClassId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByGroupIDEntityForDDLBySupplier", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@orderClassId", orderClassId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' isWastable and canSample are Booleans sent as SQL Bit. The subgroup variant below adds
        ''' subGroupID and keeps the rest.
        ''' </summary>
        Public Function qryMMSItem_ListByGroupIDInUseForDDL_Reader(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal isWastable As Boolean,
            ByVal canSample As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByGroupIDInUseForDDL", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@isWastable", isWastable),
                New SqlParameter("@canSample", canSample)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adds subGroupID after groupID. The three Longs and two Booleans make order mistakes
        ''' compile.
        ''' </summary>
        Public Function qryMMSItem_ListByGroupIDSubGroupIDInUseForDDL_Reader(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal subGroupID As Long,
            ByVal isWastable As Boolean,
            ByVal canSample As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByGroupIDSubGroupIDInUseForDDL", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@subGroupID", subGroupID),
                New SqlParameter("@isWastable", isWastable),
                New SqlParameter("@canSample", canSample)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form of the item-code listing. The reader form below names the same command.
        ''' </summary>
        Public Function qryMMSItem_ListByItemCode(
            ByVal itemCode As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListByItemCode", {New SqlParameter("@itemCode", itemCode)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of qryMMSItem_ListByItemCode.
        ''' </summary>
        Public Function qryMMSItem_ListByItemCode_Reader(
            ByVal itemCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByItemCode", {New SqlParameter("@itemCode", itemCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes only a userID. The description-ordered listing below differs only by command name.
        ''' </summary>
        Public Function qryMMSItem_ListByItemCodes_AtoZ(
            ByVal userID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListByItemCodes_AtoZ", {New SqlParameter("@userID", userID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Counterpart of the code-ordered listing above.
        ''' </summary>
        Public Function qryMMSItem_ListByItemDescription_AtoZ(
            ByVal userID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListByItemDescription_AtoZ", {New SqlParameter("@userID", userID)}, tableName, connection, transaction)
        End Function

        Public Function qryMMSItem_ListByItemIds_Reader(
            ByVal itemIds As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListByItemIds", {New SqlParameter("@itemIds", itemIds)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Discontinued items for one entity, narrowed by group, vendor and search term. All four
        ''' are passed straight through.
        ''' </summary>
        Public Function qryMMSItem_ListDiscontinuedItemsByEntity_Reader(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal vendorID As Long,
            ByVal searchTerm As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListDiscontinuedItemsByEntity", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@searchTerm", searchTerm)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' No-argument DataSet listing.
        ''' </summary>
        Public Function qryMMSItem_ListDistinctFlavours(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListDistinctFlavours", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' No-argument reader for the daily stock task.
        ''' </summary>
        Public Function qryMMSItem_ListForDailyStockTask_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListForDailyStockTask", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Grouping listing keyed by userID, like the stocktake-group one below.
        ''' </summary>
        Public Function qryMMSItem_ListForGroupingByItemGroup(
            ByVal userID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListForGroupingByItemGroup", {New SqlParameter("@userID", userID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes userID; the subgroup listing that follows takes no arguments.
        ''' </summary>
        Public Function qryMMSItem_ListForGroupingByItemStocktakeGroup(
            ByVal userID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListForGroupingByItemStocktakeGroup", {New SqlParameter("@userID", userID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Grouping listing with an empty parameter array.
        ''' </summary>
        Public Function qryMMSItem_ListForGroupingByItemSubGroup(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListForGroupingByItemSubGroup", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Price list in its unfiltered form. Entity and vendor versions follow.
        ''' </summary>
        Public Function qryMMSItem_ListForPriceList(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListForPriceList", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Price list narrowed by entity id.
        ''' </summary>
        Public Function qryMMSItem_ListForPriceListByEntity(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListForPriceListByEntity", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Price list narrowed by vendor id.
        ''' </summary>
        Public Function qryMMSItem_ListForPriceListByVendor(
            ByVal vendorID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListForPriceListByVendor", {New SqlParameter("@vendorID", vendorID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' No-argument projection reader.
        ''' </summary>
        Public Function qryMMSItem_ListForProjection_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListForProjection", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' In-use version of the text-search dropdown, with identical arguments.
        ''' </summary>
        Public Function qryMMSItem_ListInUseByDescriptionEntityForDDL_Reader(
            ByVal entityID As Long,
            ByVal search As String,
            ByVal orderClassId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListInUseByDescriptionEntityForDDL", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@search", search),
                New SqlParameter("@orderClassId", orderClassId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' In-use version of the group dropdown, with identical arguments.
        ''' </summary>
        Public Function qryMMSItem_ListInUseByGroupIDEntityForDDL_Reader(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal orderClassId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListInUseByGroupIDEntityForDDL", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@orderClassId", orderClassId)}, Nothing, transaction)
        End Function

        Public Function qryMMSItem_ListInventoryUnit(
            ByVal itemID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListInventoryUnit", {New SqlParameter("@itemID", itemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Item-and-id listing with no filter. The vendor and reverse-code forms follow.
        ''' </summary>
        Public Function qryMMSItem_ListItemAndID(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListItemAndID", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same listing narrowed to one vendor.
        ''' </summary>
        Public Function qryMMSItem_ListItemAndIDByVendorID(
            ByVal vendorID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListItemAndIDByVendorID", {New SqlParameter("@vendorID", vendorID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reverse-code form with no arguments.
        ''' </summary>
        Public Function qryMMSItem_ListItemAndIDReverseCode(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListItemAndIDReverseCode", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' textToMatch is sent exactly as given, with no wildcard characters added here.
        ''' </summary>
        Public Function qryMMSItem_ListLike(
            ByVal textToMatch As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListLike", {New SqlParameter("@textToMatch", textToMatch)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' This and the next reader mirror the linked-item listings in ItemClassData; neither takes
        ''' arguments.
        ''' </summary>
        Public Function qryMMSItem_ListLinkedRecipeItems_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListLinkedRecipeItems", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Standard-item counterpart of the previous reader.
        ''' </summary>
        Public Function qryMMSItem_ListLinkedStandardItems_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListLinkedStandardItems", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Mobile inventory for one entity. The next function adds a group filter.
        ''' </summary>
        Public Function qryMMSItem_ListMobileInventoryByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListMobileInventoryByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' entityID and groupID are both Long, so order matters.
        ''' </summary>
        Public Function qryMMSItem_ListMobileInventoryByEntityIDAndGroupID_Reader(
            ByVal entityID As Long,
            ByVal groupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_ListMobileInventoryByEntityIDAndGroupID", {New SqlParameter("@entityID", entityID), New SqlParameter("@groupID", groupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unit list for one item. itemID is Long here, unlike qryMMSItem_ListInventoryUnit.
        ''' </summary>
        Public Function qryMMSItem_ListUnit(
            ByVal itemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListUnit", {New SqlParameter("@itemID", itemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Waste listing by entity and group, both Long.
        ''' </summary>
        Public Function qryMMSItem_ListWasteByEntityIDGroupId(
            ByVal entityID As Long,
            ByVal groupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_ListWasteByEntityIDGroupId", {New SqlParameter("@entityID", entityID), New SqlParameter("@groupID", groupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Applies one set of store settings to many items at many entities in one call. The
        ''' targets are the applyToItems and applyToEntities Strings, in a format the command
        ''' parses. Most flags are Integer (SQL Int), taxableFlag and taxCodeID are Short
        ''' (SmallInt), inventoryUnitCost is Decimal and the quantities are Double. Both tax dates
        ''' are DateTime, so an unset one makes SqlClient throw SqlTypeException.
        ''' </summary>
        Public Function qryMMSItem_MultiStoreSetup(
            ByVal applyToItems As String,
            ByVal applyToEntities As String,
            ByVal inventoryUnitCost As Decimal,
            ByVal inUse As Integer,
            ByVal countDefault As Integer,
            ByVal countSpecific As Integer,
            ByVal applyCount As Integer,
            ByVal waste As Integer,
            ByVal varianceCheck As Integer,
            ByVal performStockCount As Integer,
            ByVal easyOrderFlag As Integer,
            ByVal autoOrderTypeId As Integer,
            ByVal safetyStockNumber As Double,
            ByVal safetyStockAutoCalc As Integer,
            ByVal safetyStockUnit As Integer,
            ByVal uptQty As Double,
            ByVal uptAutoCalc As Integer,
            ByVal taxableFlag As Short,
            ByVal taxCodeID As Short,
            ByVal taxEffectiveFromDate As DateTime,
            ByVal taxDiscontinueFrom As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItem_MultiStoreSetup", {
                New SqlParameter("@applyToItems", applyToItems),
                New SqlParameter("@applyToEntities", applyToEntities),
                New SqlParameter("@inventoryUnitCost", inventoryUnitCost),
                New SqlParameter("@inUse", inUse),
                New SqlParameter("@countDefault", countDefault),
                New SqlParameter("@countSpecific", countSpecific),
                New SqlParameter("@applyCount", applyCount),
                New SqlParameter("@waste", waste),
                New SqlParameter("@varianceCheck", varianceCheck),
                New SqlParameter("@performStockCount", performStockCount),
                New SqlParameter("@easyOrderFlag", easyOrderFlag),
                New SqlParameter("@autoOrderTypeId", autoOrderTypeId),
                New SqlParameter("@safetyStockNumber", safetyStockNumber),
                New SqlParameter("@safetyStockAutoCalc", safetyStockAutoCalc),
                New SqlParameter("@safetyStockUnit", safetyStockUnit),
                New SqlParameter("@uptQty", uptQty),
                New SqlParameter("@uptAutoCalc", uptAutoCalc),
                New SqlParameter("@taxableFlag", taxableFlag),
                New SqlParameter("@taxCodeID", taxCodeID),
                New SqlParameter("@taxEffectiveFromDate", taxEffectiveFromDate),
                New SqlParameter("@taxDiscontinueFrom", taxDiscontinueFrom)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader for one entity and item under the multi-store setup commands. Both ids are Long.
        ''' </summary>
        Public Function qryMMSItem_MultiStoreSetup_ListByEntityIDItemID_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItem_MultiStoreSetup_ListByEntityIDItemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same target strings as qryMMSItem_MultiStoreSetup plus four Double levels. The
        ''' levels are adjacent, so a swapped positional argument compiles.
        ''' </summary>
        Public Function qryMMSItem_MultiStoreSetupItemQty(
            ByVal applyToItems As String,
            ByVal applyToEntities As String,
            ByVal buildToLevelQty As Double,
            ByVal minLevelQty As Double,
            ByVal maxLevelQty As Double,
            ByVal reorderLevelQty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItem_MultiStoreSetupItemQty", {
                New SqlParameter("@applyToItems", applyToItems),
                New SqlParameter("@applyToEntities", applyToEntities),
                New SqlParameter("@buildToLevelQty", buildToLevelQty),
                New SqlParameter("@minLevelQty", minLevelQty),
                New SqlParameter("@maxLevelQty", maxLevelQty),
                New SqlParameter("@reorderLevelQty", reorderLevelQty)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Search by one text over code and description. The two variants below name different
        ''' commands.
        ''' </summary>
        Public Function qryMMSItem_SearchByCodeAndDescription(
            ByVal searchText As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_SearchByCodeAndDescription", {New SqlParameter("@searchText", searchText)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same single-text search under a command that excludes BOM items by name.
        ''' </summary>
        Public Function qryMMSItem_SearchByCodeAndDescriptionWithOutBOM(
            ByVal searchText As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_SearchByCodeAndDescriptionWithOutBOM", {New SqlParameter("@searchText", searchText)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Adds inventoryUpdateMethod as a String after searchText.
        ''' </summary>
        Public Function qryMMSItem_SearchByCodeAndDescriptionWithSingleLevelBOM(
            ByVal searchText As String,
            ByVal inventoryUpdateMethod As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItem_SearchByCodeAndDescriptionWithSingleLevelBOM", {
                New SqlParameter("@searchText", searchText),
                New SqlParameter("@inventoryUpdateMethod", inventoryUpdateMethod)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Sends only the item id; which values become defaults is decided by the command.
        ''' </summary>
        Public Function qryMMSItem_SetDefaults(ByVal itemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItem_SetDefaults", {New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Rewrites every column of one item. It takes the values of qryMMSItem_InsertAllFields
        ''' plus itemID first, and also zeroLineOnDeliveryFlag and bomImportHash, which the insert
        ''' does not send. All arguments are Object: DBNull.Value sends SQL NULL, Nothing is treated
        ''' as not supplied, and each SQL type is inferred from the runtime value.
        ''' </summary>
        Public Function qryMMSItem_Update(
            ByVal itemID As Object,
            ByVal itemCode As Object,
            ByVal description As Object,
            ByVal barcode As Object,
            ByVal groupID As Object,
            ByVal itemKitID As Object,
            ByVal supplier As Object,
            ByVal salesUnitPrice As Object,
            ByVal brand_Make As Object,
            ByVal flavour_Model As Object,
            ByVal itemSize As Object,
            ByVal purchaseUnit As Object,
            ByVal itemClassID As Object,
            ByVal salesUnit As Object,
            ByVal inventoryUnit As Object,
            ByVal inventoryUnitCost As Object,
            ByVal performStockTake As Object,
            ByVal performStockTakeAnalysis As Object,
            ByVal performSalesAnalysis As Object,
            ByVal itemSalesCategoryID As Object,
            ByVal subCategoryID As Object,
            ByVal baseUnit As Object,
            ByVal performForecast As Object,
            ByVal forecastUnit As Object,
            ByVal classCode As Object,
            ByVal itemType As Object,
            ByVal taxableFlag As Object,
            ByVal trackSalesFlag As Object,
            ByVal averageCost As Object,
            ByVal lastCost As Object,
            ByVal lastSalesDate As Object,
            ByVal lastSalesReturnDate As Object,
            ByVal lastPurcahseDate As Object,
            ByVal lastPurchaseRetrunDate As Object,
            ByVal lastVendor As Object,
            ByVal manufacturerID As Object,
            ByVal easyOrderFlag As Object,
            ByVal itemRoyaltyGroupID As Object,
            ByVal subGroupID As Object,
            ByVal stocktakeUnit1 As Object,
            ByVal stocktakeUnit2 As Object,
            ByVal stocktakeUnit4 As Object,
            ByVal trackSales As Object,
            ByVal rebate As Object,
            ByVal stocktakeGroupID As Object,
            ByVal yieldClassID As Object,
            ByVal includeInYield As Object,
            ByVal lastPriceChange As Object,
            ByVal lastPriceChangeUpdatedBy As Object,
            ByVal countType As Object,
            ByVal otherID As Object,
            ByVal inventoryUpdateMethod As Object,
            ByVal orderClassID As Object,
            ByVal multiOrder As Object,
            ByVal expiryTime As Object,
            ByVal orderCategoryID As Object,
            ByVal localOrderItem As Object,
            ByVal includeInForecast As Object,
            ByVal description2 As Object,
            ByVal purchasesItemDeptID As Object,
            ByVal brandID As Object,
            ByVal preparationUnitID As Object,
            ByVal preparationGroupID As Object,
            ByVal preparationThawGroupID As Object,
            ByVal genericItem As Object,
            ByVal replacementItem As Object,
            ByVal outerBarcode As Object,
            ByVal zeroLineOnDeliveryFlag As Object,
            ByVal productionUnitID As Object,
            ByVal yieldUnitID As Object,
            ByVal yieldQty As Object,
            ByVal bomQty As Object,
            ByVal lowVariance As Object,
            ByVal highVariance As Object,
            ByVal uptDepletionItem As Object,
            ByVal pullFromStockroom As Object,
            ByVal ingredientTypeID As Object,
            ByVal bomImportHash As Object,
            ByVal newItemComment As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Parameter names are sent exactly as written, so each one has to match the command's
            ' own parameter name character for character.
            Return DataUtility.ExecuteNonQuery("qryMMSItem_Update", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@itemCode", itemCode),
                New SqlParameter("@description", description),
                New SqlParameter("@barcode", barcode),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@itemKitID", itemKitID),
                New SqlParameter("@supplier", supplier),
                New SqlParameter("@salesUnitPrice", salesUnitPrice),
                New SqlParameter("@brand_Make", brand_Make),
                New SqlParameter("@flavour_Model", flavour_Model),
                New SqlParameter("@itemSize", itemSize),
                New SqlParameter("@purchaseUnit", purchaseUnit),
                New SqlParameter("@itemClassID", itemClassID),
                New SqlParameter("@salesUnit", salesUnit),
                New SqlParameter("@inventoryUnit", inventoryUnit),
                New SqlParameter("@inventoryUnitCost", inventoryUnitCost),
                New SqlParameter("@performStockTake", performStockTake),
                New SqlParameter("@performStockTakeAnalysis", performStockTakeAnalysis),
                New SqlParameter("@performSalesAnalysis", performSalesAnalysis),
                New SqlParameter("@itemSalesCategoryID", itemSalesCategoryID),
                New SqlParameter("@subCategoryID", subCategoryID),
                New SqlParameter("@baseUnit", baseUnit),
                New SqlParameter("@performForecast", performForecast),
                New SqlParameter("@forecastUnit", forecastUnit),
                New SqlParameter("@classCode", classCode),
                New SqlParameter("@itemType", itemType),
                New SqlParameter("@taxableFlag", taxableFlag),
                New SqlParameter("@trackSalesFlag", trackSalesFlag),
                New SqlParameter("@averageCost", averageCost),
                New SqlParameter("@lastCost", lastCost),
                New SqlParameter("@lastSalesDate", lastSalesDate),
                New SqlParameter("@lastSalesReturnDate", lastSalesReturnDate),
                New SqlParameter("@lastPurcahseDate", lastPurcahseDate),
                New SqlParameter("@lastPurchaseRetrunDate", lastPurchaseRetrunDate),
                New SqlParameter("@lastVendor", lastVendor),
                New SqlParameter("@manufacturerID", manufacturerID),
                New SqlParameter("@easyOrderFlag", easyOrderFlag),
                New SqlParameter("@itemRoyaltyGroupID", itemRoyaltyGroupID),
                New SqlParameter("@subGroupID", subGroupID),
                New SqlParameter("@stocktakeUnit1", stocktakeUnit1),
                New SqlParameter("@stocktakeUnit2", stocktakeUnit2),
                New SqlParameter("@stocktakeUnit4", stocktakeUnit4),
                New SqlParameter("@trackSales", trackSales),
                New SqlParameter("@rebate", rebate),
                New SqlParameter("@stocktakeGroupID", stocktakeGroupID),
                New SqlParameter("@yieldClassID", yieldClassID),
                New SqlParameter("@includeInYield", includeInYield),
                New SqlParameter("@lastPriceChange", lastPriceChange),
                New SqlParameter("@lastPriceChangeUpdatedBy", lastPriceChangeUpdatedBy),
                New SqlParameter("@countType", countType),
                New SqlParameter("@otherID", otherID),
                New SqlParameter("@inventoryUpdateMethod", inventoryUpdateMethod),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@multiOrder", multiOrder),
                New SqlParameter("@expiryTime", expiryTime),
                New SqlParameter("@orderCategoryID", orderCategoryID),
                New SqlParameter("@localOrderItem", localOrderItem),
                New SqlParameter("@includeInForecast", includeInForecast),
                New SqlParameter("@description2", description2),
                New SqlParameter("@purchasesItemDeptID", purchasesItemDeptID),
                New SqlParameter("@brandID", brandID),
                New SqlParameter("@preparationUnitID", preparationUnitID),
                New SqlParameter("@preparationGroupID", preparationGroupID),
                New SqlParameter("@preparationThawGroupID", preparationThawGroupID),
                New SqlParameter("@genericItem", genericItem),
                New SqlParameter("@replacementItem", replacementItem),
                New SqlParameter("@outerBarcode", outerBarcode),
                New SqlParameter("@zeroLineOnDeliveryFlag", zeroLineOnDeliveryFlag),
                New SqlParameter("@productionUnitID", productionUnitID),
                New SqlParameter("@yieldUnitID", yieldUnitID),
                New SqlParameter("@yieldQty", yieldQty),
                New SqlParameter("@bomQty", bomQty),
                New SqlParameter("@lowVariance", lowVariance),
                New SqlParameter("@highVariance", highVariance),
                New SqlParameter("@uptDepletionItem", uptDepletionItem),
                New SqlParameter("@pullFromStockroom", pullFromStockroom),
                New SqlParameter("@ingredientTypeID", ingredientTypeID),
                New SqlParameter("@bomImportHash", bomImportHash),
                New SqlParameter("@newItemComment", newItemComment)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Writes item-level default store settings by item id. Most arguments are Object, so
        ''' DBNull.Value can be sent. source is a String, and taxCodeID and defaultTaxStatus are
        ''' Short, so those three cannot carry DBNull.Value and the Shorts always go out as
        ''' SmallInt. The tax dates are Object here, unlike the DateTime dates in
        ''' qryMMSItem_MultiStoreSetup.
        ''' </summary>
        Public Function qryMMSItem_UpdateDefaultStoreSettings(
            ByVal itemID As Object,
            ByVal inventoryUnitCost As Object,
            ByVal purchaseUnit As Object,
            ByVal easyOrderFlag As Object,
            ByVal stocktakeUnit1 As Object,
            ByVal stocktakeUnit2 As Object,
            ByVal stocktakeUnit4 As Object,
            ByVal countType As Object,
            ByVal inUse As Object,
            ByVal performStockCount As Object,
            ByVal waste As Object,
            ByVal reportingUnitID As Object,
            ByVal taxableFlag As Object,
            ByVal transferable As Object,
            ByVal orderCategoryID As Object,
            ByVal updateEntityItem As Object,
            ByVal autoStockCount As Object,
            ByVal zeroLineOnDeliveryFlag As Object,
            ByVal receiveUnitID As Object,
            ByVal source As String,
            ByVal taxCodeID As Short,
            ByVal taxEffectiveFrom As Object,
            ByVal taxDiscontinueFrom As Object,
            ByVal defaultTaxStatus As Short,
            ByVal zeroCostItem As Object,
            ByVal disableCountStkUnit1 As Object,
            ByVal disableCountStkUnit2 As Object,
            ByVal disableCountStkInvUnit As Object,
            ByVal disableCountStkUnit4 As Object,
            ByVal canSample As Object,
            ByVal uptAutoCalc As Object,
            ByVal safetyStockAutoCalc As Object,
            ByVal isSuggestedItem As Object,
            ByVal isKeyItem As Object,
            ByVal processingTime As Object,
            ByVal useProcessingTime As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItem_UpdateDefaultStoreSettings", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@inventoryUnitCost", inventoryUnitCost),
                New SqlParameter("@purchaseUnit", purchaseUnit),
                New SqlParameter("@easyOrderFlag", easyOrderFlag),
                New SqlParameter("@stocktakeUnit1", stocktakeUnit1),
                New SqlParameter("@stocktakeUnit2", stocktakeUnit2),
                New SqlParameter("@stocktakeUnit4", stocktakeUnit4),
                New SqlParameter("@countType", countType),
                New SqlParameter("@inUse", inUse),
                New SqlParameter("@performStockCount", performStockCount),
                New SqlParameter("@waste", waste),
                New SqlParameter("@reportingUnitID", reportingUnitID),
                New SqlParameter("@taxableFlag", taxableFlag),
                New SqlParameter("@transferable", transferable),
                New SqlParameter("@orderCategoryID", orderCategoryID),
                New SqlParameter("@updateEntityItem", updateEntityItem),
                New SqlParameter("@autoStockCount", autoStockCount),
                New SqlParameter("@zeroLineOnDeliveryFlag", zeroLineOnDeliveryFlag),
                New SqlParameter("@receiveUnitID", receiveUnitID),
                New SqlParameter("@source", source),
                New SqlParameter("@taxCodeID", taxCodeID),
                New SqlParameter("@taxEffectiveFrom", taxEffectiveFrom),
                New SqlParameter("@taxDiscontinueFrom", taxDiscontinueFrom),
                New SqlParameter("@defaultTaxStatus", defaultTaxStatus),
                New SqlParameter("@zeroCostItem", zeroCostItem),
                New SqlParameter("@disableCountStkUnit1", disableCountStkUnit1),
                New SqlParameter("@disableCountStkUnit2", disableCountStkUnit2),
                New SqlParameter("@disableCountStkInvUnit", disableCountStkInvUnit),
                New SqlParameter("@disableCountStkUnit4", disableCountStkUnit4),
                New SqlParameter("@canSample", canSample),
                New SqlParameter("@uptAutoCalc", uptAutoCalc),
                New SqlParameter("@safetyStockAutoCalc", safetyStockAutoCalc),
                New SqlParameter("@isSuggestedItem", isSuggestedItem),
                New SqlParameter("@isKeyItem", isKeyItem),
                New SqlParameter("@processingTime", processingTime),
                New SqlParameter("@useProcessingTime", useProcessingTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Balance for one item, entity and fiscal year between two Dates. fiscalYear is a String,
        ''' and timeout is forwarded to ExecuteDataSet. itemId precedes entityId here, the reverse
        ''' of most item functions.
        ''' </summary>
        Public Function qryMMSItemBalance_GetByEntityIDWeek(
            ByVal itemId As Long,
            ByVal entityId As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemBalance_GetByEntityIDWeek", {
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Identical signature to the previous function; only the command name differs.
        ''' </summary>
        Public Function qryMMSItemBalance_GetByEntityIDWeek_NoLock(
            ByVal itemId As Long,
            ByVal entityId As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemBalance_GetByEntityIDWeek_NoLock", {
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of the _NoLock query, with no timeout or connection argument.
        ''' </summary>
        Public Function qryMMSItemBalance_GetByEntityIDWeek_NoLock_Reader(
            ByVal itemId As Long,
            ByVal entityId As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBalance_GetByEntityIDWeek_NoLock", {
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader form of the plain balance query, with no timeout.
        ''' </summary>
        Public Function qryMMSItemBalance_GetByEntityIDWeek_Reader(
            ByVal itemId As Long,
            ByVal entityId As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBalance_GetByEntityIDWeek", {
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Creates a balance row for one period. periodNo is Integer, and timeout is passed to
        ''' ExecuteNonQuery as a fifth argument, which the other writes here do not pass.
        ''' </summary>
        Public Function qryMMSItemBalance_InsertByItemIDEntityID(
            ByVal itemId As Long,
            ByVal entityId As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemBalance_InsertByItemIDEntityID", {
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' CInt of the scalar: Nothing gives 0, a whole number passes through, and DBNull.Value
        ''' throws InvalidCastException.
        ''' </summary>
        Public Function qryMMSItemBOM_CheckBOMInUse_Scalar(ByVal itemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSItemBOM_CheckBOMInUse", {New SqlParameter("@itemID", itemID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Uses the same four-part key as qryMMSItemBOM_DeleteByBOMItemIDAndItemID and
        ''' qryMMSItemBOM_ListByBOMIDAndItemID. serviceTypeID comes before zoneID here, the reverse
        ''' of the insert signatures, and both are Integer, so a swap compiles.
        ''' </summary>
        Public Function qryMMSItemBOM_CheckExists_Scalar(
            ByVal bomID As Long,
            ByVal itemID As Long,
            ByVal serviceTypeID As Integer,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSItemBOM_CheckExists", {
                New SqlParameter("@bomID", bomID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@serviceTypeID", serviceTypeID),
                New SqlParameter("@zoneID", zoneID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Removes all lines for one BOM id, which is its only parameter.
        ''' </summary>
        Public Function qryMMSItemBOM_DeleteAllForBOMItem(ByVal bOMID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemBOM_DeleteAllForBOMItem", {New SqlParameter("@bOMID", bOMID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes by the same four-part key as the existence check, in the same argument order.
        ''' </summary>
        Public Function qryMMSItemBOM_DeleteByBOMItemIDAndItemID(
            ByVal bOMID As Long,
            ByVal itemID As Long,
            ByVal serviceTypeID As Integer,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemBOM_DeleteByBOMItemIDAndItemID", {
                New SqlParameter("@bOMID", bOMID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@serviceTypeID", serviceTypeID),
                New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adds a BOM line with only a unit and an amount; qryMMSItemBOM_InsertBOMItem also sends
        ''' cost, waste percent, classification and nestedProduce. zoneID precedes serviceTypeID in
        ''' this signature.
        ''' </summary>
        Public Function qryMMSItemBOM_Insert(
            ByVal bOMID As Long,
            ByVal itemID As Long,
            ByVal inventoryUnit As String,
            ByVal inventoryUnitAmount As Double,
            ByVal zoneID As Integer,
            ByVal serviceTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemBOM_Insert", {
                New SqlParameter("@bOMID", bOMID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@inventoryUnit", inventoryUnit),
                New SqlParameter("@inventoryUnitAmount", inventoryUnitAmount),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' nestedProduce is Short and goes out as SmallInt. inventoryUnitAmount, inventoryUnitCost
        ''' and wastePercent are three adjacent Doubles, so their order has to match the signature.
        ''' </summary>
        Public Function qryMMSItemBOM_InsertBOMItem(
            ByVal bOMID As Long,
            ByVal itemID As Long,
            ByVal inventoryUnit As String,
            ByVal inventoryUnitAmount As Double,
            ByVal inventoryUnitCost As Double,
            ByVal wastePercent As Double,
            ByVal classification As String,
            ByVal zoneID As Integer,
            ByVal serviceTypeID As Integer,
            ByVal nestedProduce As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemBOM_InsertBOMItem", {
                New SqlParameter("@bOMID", bOMID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@inventoryUnit", inventoryUnit),
                New SqlParameter("@inventoryUnitAmount", inventoryUnitAmount),
                New SqlParameter("@inventoryUnitCost", inventoryUnitCost),
                New SqlParameter("@wastePercent", wastePercent),
                New SqlParameter("@classification", classification),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@serviceTypeID", serviceTypeID),
                New SqlParameter("@nestedProduce", nestedProduce)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Production listing for one BOM, entity and service type. The sale listing below takes
        ''' identical arguments.
        ''' </summary>
        Public Function qryMMSItemBOM_ListBOM_Production_Reader(
            ByVal bOMID As Long,
            ByVal entityID As Long,
            ByVal serviceTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBOM_ListBOM_Production", {
                New SqlParameter("@bOMID", bOMID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sale counterpart of the production listing.
        ''' </summary>
        Public Function qryMMSItemBOM_ListBOM_Sale_Reader(
            ByVal bOMID As Long,
            ByVal entityID As Long,
            ByVal serviceTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBOM_ListBOM_Sale", {
                New SqlParameter("@bOMID", bOMID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All lines for one BOM id.
        ''' </summary>
        Public Function qryMMSItemBOM_ListByBOMID_Reader(ByVal bOMID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBOM_ListByBOMID", {New SqlParameter("@bOMID", bOMID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lines matching the full four-part key, in the same argument order as the existence
        ''' check.
        ''' </summary>
        Public Function qryMMSItemBOM_ListByBOMIDAndItemID_Reader(
            ByVal bOMID As Long,
            ByVal itemID As Long,
            ByVal serviceTypeID As Integer,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBOM_ListByBOMIDAndItemID", {
                New SqlParameter("@bOMID", bOMID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@serviceTypeID", serviceTypeID),
                New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Group id plus an inventoryUpdateMethod String, passed unchanged.
        ''' </summary>
        Public Function qryMMSItemBOM_ListByGroupIDAndUpdateMethod_Reader(
            ByVal groupID As Long,
            ByVal inventoryUpdateMethod As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBOM_ListByGroupIDAndUpdateMethod", {
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@inventoryUpdateMethod", inventoryUpdateMethod)}, Nothing, transaction)
        End Function

        Public Function qryMMSItemBOM_ListByGroupIDInUseForDDL_Reader(
            ByVal entityId As Long,
            ByVal groupId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBOM_ListByGroupIDInUseForDDL", {New SqlParameter("@entityId", entityId), New SqlParameter("@groupId", groupId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Children for an item id. qryMMSItemBOM_ListParentsBOM_Reader takes the same single
        ''' argument.
        ''' </summary>
        Public Function qryMMSItemBOM_ListChildrenBOM_Reader(
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBOM_ListChildrenBOM", {New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        Public Function qryMMSItemBOM_ListIngredients_Reader(ByVal id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBOM_ListIngredients", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Parent-side counterpart of the children listing.
        ''' </summary>
        Public Function qryMMSItemBOM_ListParentsBOM_Reader(
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBOM_ListParentsBOM", {New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' No-argument write returning ExecuteNonQuery's Integer. The entity-level sync below has
        ''' the same shape.
        ''' </summary>
        Public Function qryMMSItemBOM_SyncCostingWithInventory(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemBOM_SyncCostingWithInventory", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends both zoneID and serviceTypeID and oldZoneID and oldServiceTypeID, so callers
        ''' supply both pairs. All four are Integer, so a swapped pair compiles.
        ''' </summary>
        Public Function qryMMSItemBOM_UpdateByBOMItemIDAndItemID(
            ByVal bOMID As Long,
            ByVal itemID As Long,
            ByVal inventoryUnit As String,
            ByVal inventoryUnitAmount As Double,
            ByVal wastePercent As Double,
            ByVal classification As String,
            ByVal zoneID As Integer,
            ByVal serviceTypeID As Integer,
            ByVal oldZoneID As Integer,
            ByVal oldServiceTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemBOM_UpdateByBOMItemIDAndItemID", {
                New SqlParameter("@bOMID", bOMID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@inventoryUnit", inventoryUnit),
                New SqlParameter("@inventoryUnitAmount", inventoryUnitAmount),
                New SqlParameter("@wastePercent", wastePercent),
                New SqlParameter("@classification", classification),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@serviceTypeID", serviceTypeID),
                New SqlParameter("@oldZoneID", oldZoneID),
                New SqlParameter("@oldServiceTypeID", oldServiceTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The command is reached through ExecuteReader, so callers get rows back rather than a
        ''' count.
        ''' </summary>
        Public Function qryMMSItemBOM_UpdateCost_Reader(ByVal bomID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemBOM_UpdateCost", {New SqlParameter("@bomID", bomID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Nested-BOM cost command whose rows come back in a DataSet.
        ''' </summary>
        Public Function qryMMSItemBOM_UpdateCostForNestedBOM(
            ByVal bomID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemBOM_UpdateCostForNestedBOM", {New SqlParameter("@bomID", bomID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' No-argument entity-level counterpart of qryMMSItemBOM_SyncCostingWithInventory.
        ''' </summary>
        Public Function qryMMSItemBOMEntity_SyncCostingWithInventory(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemBOMEntity_SyncCostingWithInventory", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' CDbl converts the scalar: Nothing gives 0, DBNull.Value throws InvalidCastException, and
        ''' a Decimal result is narrowed to Double, keeping about 15 significant digits.
        ''' </summary>
        Public Function qryMMSItemCost_GetOnHandQty_Scalar(
            ByVal entityID As Long,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Double
            Return CDbl(DataUtility.ExecuteScalar("qryMMSItemCost_GetOnHandQty", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemID", itemID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' qty is Double and goes out as Float. authorisedBy is sent as text alongside the entity
        ''' and item.
        ''' </summary>
        Public Function qryMMSItemQty_AutoReceiveWithAuthorisation(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal qty As Double,
            ByVal authorisedBy As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemQty_AutoReceiveWithAuthorisation", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@qty", qty),
                New SqlParameter("@authorisedBy", authorisedBy)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Creates a quantity row for one item at one entity. The next function takes only the
        ''' item.
        ''' </summary>
        Public Function qryMMSItemQty_Insert(
            ByVal itemID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemQty_Insert", {New SqlParameter("@itemID", itemID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Item-only form of the quantity insert.
        ''' </summary>
        Public Function qryMMSItemQty_InsertByItem(ByVal itemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemQty_InsertByItem", {New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form; the reader below names the same command.
        ''' </summary>
        Public Function qryMMSItemQty_ListByEntityIDItemID(
            ByVal entityID As Long,
            ByVal itemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemQty_ListByEntityIDItemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemID", itemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of the entity-and-item quantity listing.
        ''' </summary>
        Public Function qryMMSItemQty_ListByEntityIDItemID_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemQty_ListByEntityIDItemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' On-hand reader for one entity and item.
        ''' </summary>
        Public Function qryMMSItemQty_ListByEntityIDOnHand_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemQty_ListByEntityIDOnHand", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The decrease and increase functions take identical arguments and differ only by command
        ''' name, so calling the wrong one compiles.
        ''' </summary>
        Public Function qryMMSItemQty_OnOrderDecreaseByEntity(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal qty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemQty_OnOrderDecreaseByEntity", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@qty", qty)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed by tX_num and entityID rather than by an item id, with authorisedBy sent as text.
        ''' </summary>
        Public Function qryMMSItemQty_OnOrderDecreaseWithAuthorisation(
            ByVal tX_num As Long,
            ByVal entityID As Long,
            ByVal authorisedBy As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemQty_OnOrderDecreaseWithAuthorisation", {
                New SqlParameter("@tX_num", tX_num),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@authorisedBy", authorisedBy)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Increase counterpart of qryMMSItemQty_OnOrderDecreaseByEntity.
        ''' </summary>
        Public Function qryMMSItemQty_OnOrderIncreaseByEntity(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal qty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemQty_OnOrderIncreaseByEntity", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@qty", qty)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All arguments are Object, so any level can be sent as DBNull.Value. The four levels are
        ''' positionally adjacent.
        ''' </summary>
        Public Function qryMMSItemQty_UpdateBuildToLevel(
            ByVal entityID As Object,
            ByVal itemID As Object,
            ByVal buildToLevel_qty As Object,
            ByVal minLevel_qty As Object,
            ByVal maxLevel_qty As Object,
            ByVal reorderLevel_qty As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemQty_UpdateBuildToLevel", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@buildToLevel_qty", buildToLevel_qty),
                New SqlParameter("@minLevel_qty", minLevel_qty),
                New SqlParameter("@maxLevel_qty", maxLevel_qty),
                New SqlParameter("@reorderLevel_qty", reorderLevel_qty)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes only an entity id.
        ''' </summary>
        Public Function qryMMSItemQty_UpdateFromSupplyOrderDetail(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemQty_UpdateFromSupplyOrderDetail", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' minLevel_Qty is Nullable(Of Double). With a value it goes out as Float; without one it
        ''' boxes to Nothing and is treated as not supplied rather than as SQL NULL.
        ''' </summary>
        Public Function qryMMSItemQty_UpdateMinQtyLevel(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal minLevel_Qty As Nullable(Of Double),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemQty_UpdateMinQtyLevel", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@minLevel_Qty", minLevel_Qty)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' qty is Double and goes out as Float, with the entity and item ids.
        ''' </summary>
        Public Function qryMMSItemQty_UpdateVendorShippedQty(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal qty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemQty_UpdateVendorShippedQty", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@qty", qty)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Item groups for the selector. The show flags are Booleans sent as Bit, except
        ''' showActiveVendorEntityItem, which is Integer and goes out as Int, so it can carry more
        ''' than two values. fromDate is DateTime and must be a value SQL datetime can hold.
        ''' </summary>
        Public Function qryMMSItemSelector_ListItemGroups(
            ByVal vendorID As Long,
            ByVal entityID As Long,
            ByVal onceOffVendor As Boolean,
            ByVal orderClassID As Integer,
            ByVal showRestrictedOrder As Boolean,
            ByVal showLocalOrderOnly As Boolean,
            ByVal showActiveVendorEntityItem As Integer,
            ByVal fromDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemSelector_ListItemGroups", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@onceOffVendor", onceOffVendor),
                New SqlParameter("@orderClassID", orderClassID),
                New SqlParameter("@showRestrictedOrder", showRestrictedOrder),
                New SqlParameter("@showLocalOrderOnly", showLocalOrderOnly),
                New SqlParameter("@showActiveVendorEntityItem", showActiveVendorEntityItem),
                New SqlParameter("@fromDate", fromDate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes every argument of qryMMSItemSelector_ListItemGroups (with orderClassId spelled
        ''' this way) plus itemGroupID, displayVendorCode, displayPurchaseUnit and matchingText.
        ''' </summary>
        Public Function qryMMSItemSelector_ListItems(
            ByVal itemGroupID As Long,
            ByVal vendorID As Long,
            ByVal entityID As Long,
            ByVal displayVendorCode As Boolean,
            ByVal displayPurchaseUnit As Boolean,
            ByVal onceOffVendor As Boolean,
            ByVal orderClassId As Integer,
            ByVal showRestrictedOrder As Boolean,
            ByVal showLocalOrderOnly As Boolean,
            ByVal showActiveVendorEntityItem As Integer,
            ByVal matchingText As String,
            ByVal fromDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemSelector_ListItems", {
                New SqlParameter("@itemGroupID", itemGroupID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@displayVendorCode", displayVendorCode),
                New SqlParameter("@displayPurchaseUnit", displayPurchaseUnit),
                New SqlParameter("@onceOffVendor", onceOffVendor),
                New SqlParameter("@orderClassId", orderClassId),
                New SqlParameter("@showRestrictedOrder", showRestrictedOrder),
                New SqlParameter("@showLocalOrderOnly", showLocalOrderOnly),
                New SqlParameter("@showActiveVendorEntityItem", showActiveVendorEntityItem),
                New SqlParameter("@matchingText", matchingText),
                New SqlParameter("@fromDate", fromDate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Three adjacent Long ids; a swap among them compiles.
        ''' </summary>
        Public Function qryMMSItemSelector_ListVendorItemDetails_Reader(
            ByVal itemID As Long,
            ByVal vendorItemID As Long,
            ByVal vendorEntityItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemSelector_ListVendorItemDetails", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorItemID", vendorItemID),
                New SqlParameter("@vendorEntityItemID", vendorEntityItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lookup by sales-category text.
        ''' </summary>
        Public Function qryRENVATECItemSalesCategory_GetByItemSalesCategory_Reader(
            ByVal itemSalesCategory As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemSalesCategory_GetByItemSalesCategory", {New SqlParameter("@itemSalesCategory", itemSalesCategory)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form of the category listing; the reader below names the same command.
        ''' </summary>
        Public Function qryRENVATECItemSalesCategory_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItemSalesCategory_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of the category listing.
        ''' </summary>
        Public Function qryRENVATECItemSalesCategory_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemSalesCategory_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function Update_qryMMSItem_GetByItemID(ByVal itemId As Long, ByVal dataSet As DataSet, Optional ByVal tableName As String = "table0", Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataSetUpdate.SaveChanges("Update_qryMMSItem_GetByItemID", {New SqlParameter("@itemId", itemId)}, dataSet, tableName, transaction)
        End Function
    End Module

End Namespace
