Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' A Module, so every function is implicitly Shared and callable without qualification. Every
    ''' function except the cost classification save follows one pattern. It names a stored query
    ''' after itself and packs its arguments into named SqlParameter objects. It then passes them,
    ''' with Nothing and the optional transaction, to a DataUtility Execute helper and returns that
    ''' helper's result unchanged. SqlParameter(String, Object) infers the SQL type from the value:
    ''' Long as bigint, Double as float, Decimal as decimal, Date as datetime, Boolean as bit and
    ''' String as nvarchar.
    ''' </summary>
    Public Module InventoryData

        ''' <summary>
        ''' Posts a production quantity and its cost for one item in one entity. transactionTime is
        ''' sent separately from the startDate/endDate pair. No check is made that it falls inside
        ''' that range or that startDate precedes endDate.
        ''' </summary>
        Public Function qryMMSInventory_AddProduction(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' quantity is a Double and cost a Decimal, so a fractional quantity such as 2.5 goes
            ' as SQL float while a cost such as 12.40 stays exact as decimal.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AddProduction", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the shared item, time and period arguments plus vendorID, vendorCode, the user in
        ''' authorisedBy, and both a new inventory unit cost and a new purchase price. None of these
        ''' is related to purchaseAmount here.
        ''' </summary>
        Public Function qryMMSInventory_AddPurchase(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal purchaseAmount As Decimal,
            ByVal authorisedBy As String,
            ByVal vendorID As Long,
            ByVal newInventoryUnitCost As Decimal,
            ByVal newPurchasePrice As Decimal,
            ByVal vendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' If authorisedBy or vendorCode is Nothing, the SqlParameter has no value and is sent
            ' as not supplied. The call then works only if the procedure gives that parameter a
            ' default.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AddPurchase", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@purchaseAmount", purchaseAmount),
                New SqlParameter("@authorisedBy", authorisedBy),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@newInventoryUnitCost", newInventoryUnitCost),
                New SqlParameter("@newPurchasePrice", newPurchasePrice),
                New SqlParameter("@vendorCode", vendorCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Carries every argument of qryMMSInventory_FulfillmentDispatch plus lastStockCountDate
        ''' and the stockCountProcessingWriteToVarianceTable flag. Most AdjustFor wrappers add the
        ''' same two extras to their plain counterparts.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForFulfillmentDispatch(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal dispatchQty As Double,
            ByVal dispatchAmt As Decimal,
            ByVal dispatchCost As Decimal,
            ByVal lastStockCountDate As Date,
            ByVal stockCountProcessingWriteToVarianceTable As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Amount and cost are two independent Decimals. Nothing here derives either from the
            ' other or from dispatchQty, so the caller supplies all three values.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForFulfillmentDispatch", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@dispatchQty", dispatchQty),
                New SqlParameter("@dispatchAmt", dispatchAmt),
                New SqlParameter("@dispatchCost", dispatchCost),
                New SqlParameter("@lastStockCountDate", lastStockCountDate),
                New SqlParameter("@stockCountProcessingWriteToVarianceTable", stockCountProcessingWriteToVarianceTable)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same argument list as AdjustForWaste, AdjustForProductionUse, AdjustForTransferOut and
        ''' AdjustForProduction: quantity, one Decimal cost, the last stock count date and the
        ''' variance flag. Only the procedure name differs.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForInternalUse(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            ByVal lastStockCountDate As Date,
            ByVal stockCountProcessingWriteToVarianceTable As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' lastStockCountDate is a non-nullable Date, so it cannot carry NULL. A Date left at
            ' its default of year 1 lies below the SQL datetime minimum of 1753, and the call
            ' fails when the parameter is sent.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForInternalUse", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost),
                New SqlParameter("@lastStockCountDate", lastStockCountDate),
                New SqlParameter("@stockCountProcessingWriteToVarianceTable", stockCountProcessingWriteToVarianceTable)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adjustment counterpart of qryMMSInventory_AddProduction, with identical leading
        ''' arguments followed by lastStockCountDate and the variance flag.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForProduction(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            ByVal lastStockCountDate As Date,
            ByVal stockCountProcessingWriteToVarianceTable As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The Boolean flag reaches the procedure as SQL bit, True as 1 and False as 0. What it
            ' switches is decided inside the procedure, not here.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForProduction", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost),
                New SqlParameter("@lastStockCountDate", lastStockCountDate),
                New SqlParameter("@stockCountProcessingWriteToVarianceTable", stockCountProcessingWriteToVarianceTable)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adjustment counterpart of qryMMSInventory_DeductProductionUse, adding the same
        ''' last-count date and variance flag.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForProductionUse(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            ByVal lastStockCountDate As Date,
            ByVal stockCountProcessingWriteToVarianceTable As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForProductionUse", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost),
                New SqlParameter("@lastStockCountDate", lastStockCountDate),
                New SqlParameter("@stockCountProcessingWriteToVarianceTable", stockCountProcessingWriteToVarianceTable)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adjustment counterpart of qryMMSInventory_AddPurchase: the twelve purchase arguments
        ''' plus a last-count date and the variance flag, fourteen values in all.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForPurchase(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal purchaseAmount As Decimal,
            ByVal lastStockTakeDate As Date,
            ByVal authorisedBy As String,
            ByVal vendorID As Long,
            ByVal newInventoryUnitCost As Decimal,
            ByVal newPurchasePrice As Decimal,
            ByVal vendorCode As String,
            ByVal stockCountProcessingWriteToVarianceTable As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The date goes as @lastStockTakeDate, not the @lastStockCountDate name the other
            ' AdjustFor wrappers use, and it comes before @authorisedBy. Renaming it here would
            ' also need the procedure's parameter renamed.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForPurchase", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@purchaseAmount", purchaseAmount),
                New SqlParameter("@lastStockTakeDate", lastStockTakeDate),
                New SqlParameter("@authorisedBy", authorisedBy),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@newInventoryUnitCost", newInventoryUnitCost),
                New SqlParameter("@newPurchasePrice", newPurchasePrice),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@stockCountProcessingWriteToVarianceTable", stockCountProcessingWriteToVarianceTable)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adjustment counterpart of qryMMSInventory_PurchaseReturn, but without authorisedBy. Only
        ''' quantity, amount, the last count date and the variance flag follow the common leading
        ''' arguments.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForPurchaseReturn(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal amount As Decimal,
            ByVal lastStockCountDate As Date,
            ByVal stockCountProcessingWriteToVarianceTable As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The value goes as @amount rather than @cost, matching the name the plain purchase
            ' return uses.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForPurchaseReturn", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@amount", amount),
                New SqlParameter("@lastStockCountDate", lastStockCountDate),
                New SqlParameter("@stockCountProcessingWriteToVarianceTable", stockCountProcessingWriteToVarianceTable)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adjustment counterpart of qryMMSInventory_DeductSale, carrying the sale value in
        ''' salesAmt and the cost of the quantity sold as separate Decimals.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForSale(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal salesAmt As Decimal,
            ByVal cost As Decimal,
            ByVal lastStockCountDate As Date,
            ByVal stockCountProcessingWriteToVarianceTable As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' salesAmt comes before cost in both sale wrappers. Both are Decimal, so swapping them
            ' at a call site compiles silently and sends each figure under the other's name.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForSale", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@salesAmt", salesAmt),
                New SqlParameter("@cost", cost),
                New SqlParameter("@lastStockCountDate", lastStockCountDate),
                New SqlParameter("@stockCountProcessingWriteToVarianceTable", stockCountProcessingWriteToVarianceTable)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the other AdjustFor wrappers, it takes no last-count date and no variance flag.
        ''' Unlike qryMMSInventory_StockCount, it takes no inventoryQty: only the variance quantity
        ''' and a unit cost.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForStockCount(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal varianceQty As Double,
            ByVal unitCost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The wrapper does no arithmetic. varianceQty is sent with whatever sign the caller
            ' gives it, and unitCost is not multiplied by the quantity here.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForStockCount", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@varianceQty", varianceQty),
                New SqlParameter("@unitCost", unitCost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adjustment counterpart of qryMMSInventory_TransferIn. lastStockCountDate sits between
        ''' cost and lastCost, so the argument order differs from the plain transfer-in, although
        ''' both share cost, lastCost and newInventoryUnitCost.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForTransferIn(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            ByVal lastStockCountDate As Date,
            ByVal lastCost As Decimal,
            ByVal newInventoryUnitCost As Decimal,
            ByVal stockCountProcessingWriteToVarianceTable As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' cost, lastCost and newInventoryUnitCost are three Decimals around one Date.
            ' Positional call sites can misorder them without a compile error, and named arguments
            ' make the mapping explicit.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForTransferIn", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost),
                New SqlParameter("@lastStockCountDate", lastStockCountDate),
                New SqlParameter("@lastCost", lastCost),
                New SqlParameter("@newInventoryUnitCost", newInventoryUnitCost),
                New SqlParameter("@stockCountProcessingWriteToVarianceTable", stockCountProcessingWriteToVarianceTable)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adjustment counterpart of qryMMSInventory_TransferOut with the usual last-count date and
        ''' variance flag. Unlike the transfer-in adjustment, it sends no lastCost or new unit cost.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForTransferOut(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            ByVal lastStockCountDate As Date,
            ByVal stockCountProcessingWriteToVarianceTable As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForTransferOut", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost),
                New SqlParameter("@lastStockCountDate", lastStockCountDate),
                New SqlParameter("@stockCountProcessingWriteToVarianceTable", stockCountProcessingWriteToVarianceTable)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adjustment counterpart of qryMMSInventory_DeductWaste. Its argument list is identical to
        ''' AdjustForInternalUse, so a call aimed at the wrong one compiles and runs against the
        ''' other procedure.
        ''' </summary>
        Public Function qryMMSInventory_AdjustForWaste(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            ByVal lastStockCountDate As Date,
            ByVal stockCountProcessingWriteToVarianceTable As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustForWaste", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost),
                New SqlParameter("@lastStockCountDate", lastStockCountDate),
                New SqlParameter("@stockCountProcessingWriteToVarianceTable", stockCountProcessingWriteToVarianceTable)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Posts under qryMMSInventory_DeductEOD with the seven arguments shared by the plain
        ''' deduction wrappers. It has no AdjustFor counterpart in this module.
        ''' </summary>
        Public Function qryMMSInventory_DeductEOD(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Neither quantity nor cost is negated here, so the deduction receives exactly the
            ' signed figures the caller passes.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_DeductEOD", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same seven arguments as DeductWaste, DeductProductionUse, DeductEOD and TransferOut,
        ''' each forwarding quantity and one Decimal cost.
        ''' </summary>
        Public Function qryMMSInventory_DeductInternalUse(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_DeductInternalUse", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Plain counterpart of AdjustForProductionUse, without the last-count date and variance
        ''' flag.
        ''' </summary>
        Public Function qryMMSInventory_DeductProductionUse(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_DeductProductionUse", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The only Deduct wrapper that carries a sales amount as well as a cost. quantity,
        ''' salesAmt and cost pass through unchanged.
        ''' </summary>
        Public Function qryMMSInventory_DeductSale(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal salesAmt As Decimal,
            ByVal cost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_DeductSale", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@salesAmt", salesAmt),
                New SqlParameter("@cost", cost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Plain counterpart of AdjustForWaste, forwarding quantity and cost for one item and
        ''' entity.
        ''' </summary>
        Public Function qryMMSInventory_DeductWaste(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_DeductWaste", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Plain counterpart of AdjustForFulfillmentDispatch. It uses dispatch-prefixed names for
        ''' quantity, amount and cost where the other postings use quantity, salesAmt or cost.
        ''' </summary>
        Public Function qryMMSInventory_FulfillmentDispatch(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal dispatchQty As Double,
            ByVal dispatchAmt As Decimal,
            ByVal dispatchCost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_FulfillmentDispatch", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@dispatchQty", dispatchQty),
                New SqlParameter("@dispatchAmt", dispatchAmt),
                New SqlParameter("@dispatchCost", dispatchCost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns an open reader for one entity and a single periodDate instead of a start/end
        ''' pair. The reader is IDisposable, and nothing here closes it, so the caller disposes it
        ''' after reading.
        ''' </summary>
        Public Function qryMMSInventory_GetItemCountByGroup_Reader(
            ByVal entityID As Long,
            ByVal periodDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' periodDate is sent with its time of day intact. Nothing here moves it to the start
            ' or end of a period.
            Return DataUtility.ExecuteReader("qryMMSInventory_GetItemCountByGroup", {New SqlParameter("@entityID", entityID), New SqlParameter("@periodDate", periodDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same shape as the group count reader but keyed by monthEndDate. The full DateTime is
        ''' sent, and nothing here truncates it to a date.
        ''' </summary>
        Public Function qryMMSInventory_GetItemCountSummary_Reader(
            ByVal entityID As Long,
            ByVal monthEndDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInventory_GetItemCountSummary", {New SqlParameter("@entityID", entityID), New SqlParameter("@monthEndDate", monthEndDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads stock values for one entity from startDate to endDate, narrowed by a stock count
        ''' location id. That Long id cannot be NULL, so every call names one location.
        ''' </summary>
        Public Function qryMMSInventory_ListStockValuesByTransactionStockCountLocationID_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal transactionStockCountLocationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' startDate and endDate are sent as given. An inverted range, with endDate earlier,
            ' reaches the procedure unchanged rather than being swapped.
            Return DataUtility.ExecuteReader("qryMMSInventory_ListStockValuesByTransactionStockCountLocationID", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@transactionStockCountLocationID", transactionStockCountLocationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Item-level counterpart of the location listing above, taking entity, item and date
        ''' range. The caller must dispose the returned reader.
        ''' </summary>
        Public Function qryMMSInventory_ListValuesByItemID_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Dates go as SQL datetime, which keeps time to about 1/300 of a second, so finer
            ' parts of startDate and endDate are rounded when sent.
            Return DataUtility.ExecuteReader("qryMMSInventory_ListValuesByItemID", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Posts a purchase return with quantity, an amount and the authorising user. Unlike
        ''' AddPurchase, it sends no vendor or cost-update values.
        ''' </summary>
        Public Function qryMMSInventory_PurchaseReturn(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal amount As Decimal,
            ByVal authorisedBy As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' authorisedBy is a String, so passing Nothing leaves the parameter unsupplied, as
            ' with the purchase wrappers.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_PurchaseReturn", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@amount", amount),
                New SqlParameter("@authorisedBy", authorisedBy)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends both varianceQty and inventoryQty with a unit cost. Neither quantity is derived
        ''' from the other here, so keeping them consistent is the caller's job.
        ''' </summary>
        Public Function qryMMSInventory_StockCount(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal varianceQty As Double,
            ByVal inventoryQty As Double,
            ByVal unitCost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_StockCount", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@varianceQty", varianceQty),
                New SqlParameter("@inventoryQty", inventoryQty),
                New SqlParameter("@unitCost", unitCost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes exactly the arguments of qryMMSInventory_StockCount in the same order and differs
        ''' only in the procedure it names.
        ''' </summary>
        Public Function qryMMSInventory_StockCountChange(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal varianceQty As Double,
            ByVal inventoryQty As Double,
            ByVal unitCost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_StockCountChange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@varianceQty", varianceQty),
                New SqlParameter("@inventoryQty", inventoryQty),
                New SqlParameter("@unitCost", unitCost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Incoming transfer posting. Besides quantity and cost, it forwards lastCost and
        ''' newInventoryUnitCost, both supplied by the caller, and computes neither.
        ''' </summary>
        Public Function qryMMSInventory_TransferIn(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            ByVal lastCost As Decimal,
            ByVal newInventoryUnitCost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_TransferIn", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost),
                New SqlParameter("@lastCost", lastCost),
                New SqlParameter("@newInventoryUnitCost", newInventoryUnitCost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Outgoing transfer posting with the seven common arguments. Unlike TransferIn, it has no
        ''' lastCost or new unit cost.
        ''' </summary>
        Public Function qryMMSInventory_TransferOut(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As Date,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_TransferOut", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Belongs to a different procedure family from the other postings and takes no dates: only
        ''' entity, item and the commit quantity, which is sent as SQL float.
        ''' </summary>
        Public Function qryRENVATECInventory_FulfillmentCommit(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal commitQty As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECInventory_FulfillmentCommit", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@commitQty", commitQty)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Runs qryMMSDLPS_Calculate for one entity and business date. interval (a Double) and
        ''' raiseEvents (a Boolean) pass through without range checks.
        ''' </summary>
        Public Function qryMMSDLPS_Calculate(
            ByVal entityId As Long,
            ByVal businessDate As Date,
            ByVal interval As Double,
            ByVal raiseEvents As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSDLPS_Calculate", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDate", businessDate),
                New SqlParameter("@interval", interval),
                New SqlParameter("@raiseEvents", raiseEvents)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same as qryMMSDLPS_Calculate without the interval argument.
        ''' </summary>
        Public Function qryMMSDLPS_CalculateForDate(
            ByVal entityId As Long,
            ByVal businessDate As Date,
            ByVal raiseEvents As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSDLPS_CalculateForDate", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDate", businessDate),
                New SqlParameter("@raiseEvents", raiseEvents)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes only entity and business date. Nothing runs before or after it here, so ordering
        ''' it against the DLPS calculate calls is left to the caller.
        ''' </summary>
        Public Function qryMMSDLPS_ProcessCleanup(
            ByVal entityId As Long,
            ByVal businessDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSDLPS_ProcessCleanup", {New SqlParameter("@entityId", entityId), New SqlParameter("@businessDate", businessDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads one inventory item by id. The caller owns the returned reader and disposes it.
        ''' </summary>
        Public Function qryMMSInventoryItem_GetByIDWithCostClassification_Reader(
            ByVal itemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInventoryItem_GetByIDWithCostClassification", {New SqlParameter("@itemId", itemId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' itemID and name are Object, so their SQL types follow the runtime values. A Long id goes
        ''' as bigint, an Integer as int, and DBNull.Value sends SQL NULL.
        ''' </summary>
        Public Function qryMMSInventoryItem_SaveCostClassification(
            ByVal itemID As Object,
            ByVal name As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventoryItem_SaveCostClassification", {New SqlParameter("@itemID", itemID), New SqlParameter("@name", name)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' itemId is Object here while AdjustItemBalance types it Long, so only this call can be
        ''' given DBNull.Value for the item. The procedure decides how a NULL item is handled.
        ''' </summary>
        Public Function qryMMSInventory_AdjustDailyStockBalance(
            ByVal entityId As Long,
            ByVal itemId As Object,
            ByVal adjustDate As Date,
            ByVal adjustType As Integer,
            ByVal dataInitialization As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' adjustType is an Integer, which widens to Object but only narrows to SqlDbType.
            ' Visual Basic therefore picks the value constructor of SqlParameter, not the type
            ' constructor.
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustDailyStockBalance", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@adjustDate", adjustDate),
                New SqlParameter("@adjustType", adjustType),
                New SqlParameter("@dataInitialization", dataInitialization)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same arguments as the daily balance call, except the item id is a required Long and the
        ''' last Boolean is adjustCountVariance instead of dataInitialization.
        ''' </summary>
        Public Function qryMMSInventory_AdjustItemBalance(
            ByVal entityId As Long,
            ByVal itemId As Long,
            ByVal adjustDate As Date,
            ByVal adjustType As Integer,
            ByVal adjustCountVariance As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_AdjustItemBalance", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@adjustDate", adjustDate),
                New SqlParameter("@adjustType", adjustType),
                New SqlParameter("@adjustCountVariance", adjustCountVariance)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed only by the stock count location id and run through ExecuteReader, so rows come
        ''' back. The caller must read and dispose the reader.
        ''' </summary>
        Public Function qryMMSInventory_ApplyStockCount_Reader(
            ByVal transactionStockCountLocationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSInventory_ApplyStockCount", {New SqlParameter("@transactionStockCountLocationID", transactionStockCountLocationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' transactionStockCountId and itemId are Object, so either may be DBNull.Value, while
        ''' entityId and applyDate are required. A Nothing userName or reason is sent as not
        ''' supplied.
        ''' </summary>
        Public Function qryMMSInventory_ClearOnHand(
            ByVal entityId As Long,
            ByVal applyDate As Date,
            ByVal transactionStockCountId As Object,
            ByVal userName As String,
            ByVal reason As String,
            ByVal itemId As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_ClearOnHand", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@applyDate", applyDate),
                New SqlParameter("@transactionStockCountId", transactionStockCountId),
                New SqlParameter("@userName", userName),
                New SqlParameter("@reason", reason),
                New SqlParameter("@itemId", itemId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Runs through ExecuteScalar, so a single value comes back as Object without conversion.
        ''' The caller casts it and handles an empty result.
        ''' </summary>
        Public Function qryMMSInventory_CorrectBusinessDayApplyDates_Scalar(
            ByVal entityId As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSInventory_CorrectBusinessDayApplyDates", {New SqlParameter("@entityId", entityId), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed only by one supply order detail id; no entity or date is sent.
        ''' </summary>
        Public Function qryMMSInventory_PostSupplyOrderDetailReceive(
            ByVal transactionSupplyOrderDetailID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_PostSupplyOrderDetailReceive", {New SqlParameter("@transactionSupplyOrderDetailID", transactionSupplyOrderDetailID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' processType is an Integer passed through unchecked, so any value reaches the procedure
        ''' alongside adjustDate.
        ''' </summary>
        Public Function qryMMSInventory_ProcessStockCount(
            ByVal entityId As Long,
            ByVal itemId As Long,
            ByVal adjustDate As Date,
            ByVal processType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSInventory_ProcessStockCount", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@adjustDate", adjustDate),
                New SqlParameter("@processType", processType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up by a String name; a Nothing name is sent as an unsupplied parameter. The caller
        ''' disposes the returned reader.
        ''' </summary>
        Public Function qryMMSProductCostClassification_GetByName_Reader(
            ByVal name As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSProductCostClassification_GetByName", {New SqlParameter("@name", name)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the other wrappers, its parameter list comes from RepositoryMapper.Parameters,
        ''' given a prefix string and the object. The names this procedure receives are therefore
        ''' set there, not in this file.
        ''' </summary>
        Public Function qryMMSProductCostClassification_Save(
            ByVal productCostClassification As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSProductCostClassification_Save", RepositoryMapper.Parameters("productCostClassification", productCostClassification), Nothing, transaction)
        End Function

        ''' <summary>
        ''' All three ids are Object, so any of them can be DBNull.Value, and their SQL types follow
        ''' the runtime values passed.
        ''' </summary>
        Public Function qryMMSSalesItemInventoryItemQuantity_Recalculate(
            ByVal salesItemId As Object,
            ByVal itemId As Object,
            ByVal entityId As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemInventoryItemQuantity_Recalculate", {
                New SqlParameter("@salesItemId", salesItemId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' entityIds and itemIds are each a single String, not a list. The caller joins the ids
        ''' into whatever format the procedure parses, and the wrapper neither builds nor checks
        ''' that text.
        ''' </summary>
        Public Function qryMMSTransactionStockCountLocationDetail_InsertIntoOpenCounts(
            ByVal entityIds As String,
            ByVal itemIds As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionStockCountLocationDetail_InsertIntoOpenCounts", {New SqlParameter("@entityIds", entityIds), New SqlParameter("@itemIds", itemIds)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' toleranceCount and stockCountType are Integers and the two bounds are full DateTime
        ''' values. All are sent unchanged, and the caller disposes the returned reader.
        ''' </summary>
        Public Function qryMMSTransactionStockCount_ListVarianceExceedTolerance_Reader(
            ByVal entityId As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal toleranceCount As Integer,
            ByVal stockCountType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionStockCount_ListVarianceExceedTolerance", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@toleranceCount", toleranceCount),
                New SqlParameter("@stockCountType", stockCountType)}, Nothing, transaction)
        End Function
    End Module

End Namespace
