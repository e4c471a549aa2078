' Forwards inventory postings (sales, production, waste, purchases, returns, transfers, stock
' counts, dispatches, internal use) to matching InventoryData calls, and reads inventory summaries
' and stock variances from data readers into business collections. Every public call routes
' failures through the Enterprise Library "Service Policy", so a swallowed failure comes back as
' -1 or Nothing rather than an exception. The task section drives daily stock balance processing.
' For each store it first replays per-item end-of-day corrections, then sends one end-of-day
' adjust message per calendar day until the entity reaches its current business day, saving
' progress after each send. The reset and block routines rewind that progress inside one
' transaction so later task runs re-send from a chosen day.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Data.Interfaces
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.BaseSystem.Queues
Imports MMS.Utilities
Imports Brinofen.Common

''' <summary>
''' Description of Inventory service.
''' </summary>
Public Class InventoryService

#Region "qryMMSInventory_AdjustForSale"
    ''' <summary>
    ''' Adjust the next days for a sale
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="salesAmt"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    Public Shared Function AdjustForSale _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal salesAmt As Decimal, _
         ByVal cost As Decimal, ByVal lastStockCountDate As Date,
         ByVal stockCountProcessingWriteToVarianceTable As Boolean,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' returnValue starts at -1 and is replaced only when the data call returns normally. If
        ' the call throws and the policy swallows the exception, -1 reaches the caller. The
        ' optional transaction is passed straight through so the posting can join a caller's open
        ' SqlTransaction; when it is omitted, Nothing is forwarded.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForSale _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, salesAmt, cost, lastStockCountDate,
         stockCountProcessingWriteToVarianceTable, transaction)
        Catch ex As Exception
            ' ExceptionPolicy.HandleException applies the named policy (logging, wrapping and so
            ' on) and returns True when the policy asks for a rethrow. The bare Throw then
            ' rethrows the original exception with its stack trace; otherwise execution falls
            ' through and returns -1.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function


    ''' <summary>
    ''' Deduct a sale for entity
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="salesAmt"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    Public Shared Function DeductSale _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal salesAmt As Decimal, _
         ByVal cost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Same wrapper shape as AdjustForSale, but the data call takes only the quantity, sales
        ' amount and cost. It has no last stock count date and no variance-table flag, so callers
        ' must choose between the two entry points.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_DeductSale _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, salesAmt, cost,
         transaction)
        Catch ex As Exception
            ' With the shared "Service Policy", the caller sees either a rethrown exception or the
            ' sentinel -1, never a partial value.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
#End Region ' qryMMSInventory_AdjustForSale

#Region "qryMMSInventory_DeductEOD"
    ''' <summary>
    ''' Deduct an adjustment at end of day
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    Public Shared Function DeductEOD _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, _
         ByVal cost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' End-of-day deduction takes only quantity and cost, with no sales amount. Arguments go to
        ' InventoryData in exactly the order declared here.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_DeductEOD _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
#End Region ' qryMMSInventory_DeductEOD

#Region "qryMMSInventory_AdjustForProduction"

    ''' <summary>
    ''' Adjust the next days for a production
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    Public Shared Function AdjustForProduction _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal cost As Decimal, ByVal lastStockCountDate As Date,
         ByVal stockCountProcessingWriteToVarianceTable As Boolean,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Production counterpart of AdjustForSale: it forwards quantity and cost together with the
        ' last stock count date and the variance-table flag. quantity is a Double and cost a
        ' Decimal, so their positions cannot be swapped without a compile error.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForProduction _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost, lastStockCountDate, stockCountProcessingWriteToVarianceTable, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function


    ''' <summary>
    ''' Add a production for entity
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    Public Shared Function AddProduction _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal cost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Plain production posting without stock-count context. Failure handling matches the other
        ' wrappers: -1 when swallowed, or the original exception when the policy rethrows.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AddProduction _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
#End Region ' qryMMSInventory_AdjustForProduction

#Region "qryMMSInventory_AdjustForProductionUse"
    ''' <summary>
    ''' Adjust the next days for a production use
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    Public Shared Function AdjustForProductionUse _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal cost As Decimal, ByVal lastStockCountDate As Date,
         ByVal stockCountProcessingWriteToVarianceTable As Boolean,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Adjust variant for production use. It shares AdjustForProduction's parameter list and
        ' order, so the two calls differ only in which InventoryData routine receives them.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForProductionUse _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost, lastStockCountDate, stockCountProcessingWriteToVarianceTable, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Deduct a production use for entity
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    Public Shared Function DeductProductionUse _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal cost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Deduct variant for production use, taking quantity and cost only, with the transaction
        ' forwarded when supplied.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_DeductProductionUse _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
#End Region ' qryMMSInventory_AdjustForProductionUse

#Region "qryMMSInventory_AdjustForWaste"
    ''' <summary>
    ''' Adjust the next days for a waste
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    Public Shared Function AdjustForWaste _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal cost As Decimal, ByVal lastStockCountDate As Date,
         ByVal stockCountProcessingWriteToVarianceTable As Boolean,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Waste adjust, carrying the last stock count date and variance-table flag through
        ' unchanged to the data layer.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForWaste _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost, lastStockCountDate, stockCountProcessingWriteToVarianceTable, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Deduct a waste for entity
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    Public Shared Function DeductWaste _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal cost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Waste deduction with quantity and cost only. A swallowed failure yields -1.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_DeductWaste _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
#End Region ' qryMMSInventory_AdjustForWaste

#Region "qryMMSInventory_StockCount"

    ''' <summary>
    ''' Add a Stock Count Adjustment to entity inventory
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="varianceQty"></param>
    ''' <param name="inventoryQty"></param>
    ''' <param name="unitCost"></param>
    ''' <param name="transaction"></param>
    ''' <param name="clearItemBalanceCache"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function StockCount _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal varianceQty As Double,
         ByVal inventoryQty As Double, ByVal unitCost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing,
         Optional ByVal clearItemBalanceCache As Boolean = True) As Integer
        ' Stock count posting takes both a variance quantity and the counted inventory quantity,
        ' plus a unit cost. Both quantities are Doubles and adjacent, so swapping them compiles
        ' silently; keep the order matched to InventoryData.qryMMSInventory_StockCount.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_StockCount _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         varianceQty, inventoryQty, unitCost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' This runs after the Try block. The cache is therefore cleared when the data call
        ' succeeded and also when its failure was swallowed, but not when the policy rethrew. With
        ' False, the cached balance for this entity, item and date range is left untouched.
        If clearItemBalanceCache Then
            ItemBalanceService.ClearItemBalanceCache(entityID, itemID, startDate, endDate)
        End If
        Return returnValue
    End Function

#End Region ' qryMMSInventory_StockCount

#Region "qryMMSInventory_AdjustForStockCount"

    ''' <summary>
    ''' Stock count adjust takes only the variance quantity and unit cost, with no counted quantity.
    ''' Unlike StockCount and StockCountChange, it never clears the item balance cache.
    ''' </summary>
    Public Shared Function AdjustForStockCount _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal varianceQty As Double, ByVal unitCost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForStockCount _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         varianceQty, unitCost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
#End Region '  qryMMSInventory_AdjustForStockCount

#Region "qryMMSInventory_StockCountChange"

    ''' <summary>
    ''' Add a Stock Count Adjustment to entity inventory
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="varianceQty"></param>
    ''' <param name="inventoryQty"></param>
    ''' <param name="unitCost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function StockCountChange _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal varianceQty As Double,
         ByVal inventoryQty As Double, ByVal unitCost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Same inputs as StockCount, but it has no option to skip cache clearing.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_StockCountChange _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         varianceQty, inventoryQty, unitCost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Clearing is unconditional and follows the Try block. It happens after success or after a
        ' swallowed failure, and is skipped only when the exception is rethrown.
        ItemBalanceService.ClearItemBalanceCache(entityID, itemID, startDate, endDate)
        Return returnValue
    End Function

#End Region ' qryMMSInventory_StockCountChange

#Region "qryMMSInventory_AddPurchase"

    ''' <summary>
    ''' Add a Purchase Adjustment to entity inventory
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="purchaseAmount"></param>
    ''' <param name="authorisedBy"></param>
    ''' <param name="vendorID"></param>
    ''' <param name="newInventoryUnitCost"></param>
    ''' <param name="newPurchasePrice"></param>
    ''' <param name="vendorCode"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AddPurchase _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal quantity As Double,
         ByVal purchaseAmount As Decimal, ByVal authorisedBy As String,
         ByVal vendorID As Long, ByVal newInventoryUnitCost As Decimal,
         ByVal newPurchasePrice As Decimal, ByVal vendorCode As String,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Purchase posting forwards twelve values in declared order, including vendor ID and code
        ' and the new inventory unit cost and purchase price. Those last two are adjacent
        ' Decimals, so their order must match the data call exactly.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AddPurchase _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, purchaseAmount, authorisedBy, _
         vendorID, newInventoryUnitCost, newPurchasePrice, vendorCode,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
#End Region ' qryMMSInventory_AddPurchase

#Region "qryMMSInventory_AdjustForPurchase"

    ''' <summary>
    ''' The data call receives lastStockTakeDate right after purchaseAmount, and vendorCode just
    ''' before the variance flag, matching this signature's order for those values. Several
    ''' neighbours share types (Decimal, Date, String), so a misordered edit would still compile.
    ''' </summary>
    Public Shared Function AdjustForPurchase _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal quantity As Double,
         ByVal purchaseAmount As Decimal, ByVal lastStockTakeDate As Date,
         ByVal authorisedBy As String, ByVal vendorID As Long,
         ByVal newInventoryUnitCost As Decimal,
         ByVal newPurchasePrice As Decimal, ByVal costingType As Long,
         ByVal vendorCode As String,
         ByVal stockCountProcessingWriteToVarianceTable As Boolean,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForPurchase _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, purchaseAmount, lastStockTakeDate, authorisedBy, _
         vendorID, newInventoryUnitCost, newPurchasePrice, vendorCode,
         stockCountProcessingWriteToVarianceTable,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_AdjustForPurchase

#Region "qryMMSInventory_FulfillmentDispatch"

    ''' <summary>
    ''' Add a Fulfillment Dispatch or Receive from/to another supply point
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="dispatchQty"></param>
    ''' <param name="dispatchAmt"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FulfillmentDispatch _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal dispatchQty As Double,
         ByVal dispatchAmt As Decimal, ByVal dispatchCost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Dispatch posting forwards quantity, amount and cost, in that order. The summary covers
        ' both dispatch and receive, and the shown code does not distinguish them, so any
        ' direction handling happens beyond this wrapper.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_FulfillmentDispatch _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         dispatchQty, dispatchAmt, dispatchCost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
#End Region ' qryMMSInventory_FulfillmentDispatch

#Region "qryMMSInventory_AdjustForFulfillmentDispatch"

    ''' <summary>
    ''' Add a Fulfillment Dispatch or Receive from/to another supply point
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="dispatchQty"></param>
    ''' <param name="dispatchAmt"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AdjustForFulfillmentDispatch _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal dispatchQty As Double,
         ByVal dispatchAmt As Decimal, ByVal dispatchCost As Decimal, ByVal lastStockCountDate As Date,
         ByVal stockCountProcessingWriteToVarianceTable As Boolean,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Adjust variant of the dispatch posting. It adds the last stock count date and
        ' variance-table flag after the three dispatch values.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForFulfillmentDispatch _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         dispatchQty, dispatchAmt, dispatchCost, lastStockCountDate, stockCountProcessingWriteToVarianceTable,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
#End Region ' qryMMSInventory_AdjustForFulfillmentDispatch

#Region "qryMMSInventory_PurchaseReturn"
    ''' <summary>
    ''' Add a Purchase Return Adjustment to entity inventory
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="amount"></param>
    ''' <param name="authorisedBy"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function PurchaseReturn _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal quantity As Double,
         ByVal amount As Decimal, ByVal authorisedBy As String,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Purchase return forwards quantity, amount and the authorising name. The name is a String
        ' passed through as given, including Nothing.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_PurchaseReturn _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, amount, authorisedBy,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_PurchaseReturn

#Region "qryMMSInventory_AdjustForPurchaseReturn"

    ''' <summary>
    ''' Add a Purchase Return Adjustment to entity inventory
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="amount"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AdjustForPurchaseReturn _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal quantity As Double,
         ByVal amount As Decimal, ByVal lastStockCountDate As Date,
         ByVal stockCountProcessingWriteToVarianceTable As Boolean,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Adjust variant of the purchase return. It has no authorising name, but it does carry the
        ' last stock count date and the variance-table flag.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForPurchaseReturn _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, amount, lastStockCountDate, stockCountProcessingWriteToVarianceTable,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_AdjustForPurchaseReturn

#Region "qryMMSInventory_AdjustForInternalUse"

    ''' <summary>
    ''' Internal-use adjust, with the same parameter layout as the production and waste adjust
    ''' wrappers.
    ''' </summary>
    Public Shared Function AdjustForInternalUse _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal cost As Decimal, ByVal lastStockCountDate As Date,
         ByVal stockCountProcessingWriteToVarianceTable As Boolean,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForInternalUse _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost, lastStockCountDate, stockCountProcessingWriteToVarianceTable,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_AdjustForInternalUse

#Region "qryMMSInventory_DeductInternalUse"

    ''' <summary>
    ''' Deduct an internal use from entity inventory
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeductInternalUse _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal quantity As Double,
         ByVal cost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Internal-use deduction with quantity and cost. A swallowed failure leaves the result at
        ' -1.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_DeductInternalUse _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_DeductInternalUse

#Region "qryMMSInventory_AdjustForTransferOut"

    ''' <summary>
    ''' Transfer-out adjust, forwarding quantity, cost, last stock count date and variance-table
    ''' flag in that order.
    ''' </summary>
    Public Shared Function AdjustForTransferOut _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal cost As Decimal, ByVal lastStockCountDate As Date,
         ByVal stockCountProcessingWriteToVarianceTable As Boolean,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForTransferOut _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost, lastStockCountDate, stockCountProcessingWriteToVarianceTable, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_AdjustForTransferOut

#Region "qryMMSInventory_TransferOut"

    ''' <summary>
    ''' Add a Transfer Out to entity inventory
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TransferOut _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal quantity As Double,
         ByVal cost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Transfer-out posting without stock-count context. The optional transaction lets it share
        ' a unit of work with a matching transfer in.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_TransferOut _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_TransferOut

#Region "qryMMSInventory_AdjustForTransferIn"

    ''' <summary>
    ''' Transfer-in adjust adds lastCost and newInventoryUnitCost after lastStockCountDate. cost,
    ''' lastCost and newInventoryUnitCost are all Decimal, so their order relative to the data call
    ''' must be kept exactly.
    ''' </summary>
    Public Shared Function AdjustForTransferIn _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date, ByVal endDate As Date _
         , ByVal quantity As Double, ByVal cost As Decimal, ByVal lastStockCountDate As Date, ByVal lastCost As Decimal, ByVal newInventoryUnitCost As Decimal,
         ByVal stockCountProcessingWriteToVarianceTable As Boolean,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_AdjustForTransferIn _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost, lastStockCountDate, lastCost, newInventoryUnitCost, stockCountProcessingWriteToVarianceTable, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_AdjustForTransferIn

#Region "qryMMSInventory_TransferIn"

    ''' <summary>
    ''' Add a Transfer In to entity inventory
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="itemID"></param>
    ''' <param name="transactionTime"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="quantity"></param>
    ''' <param name="cost"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TransferIn _
        (ByVal entityID As Long, ByVal itemID As Long, _
         ByVal transactionTime As Date, ByVal startDate As Date,
         ByVal endDate As Date, ByVal quantity As Double,
         ByVal cost As Decimal, ByVal lastCost As Decimal, ByVal newInventoryUnitCost As Decimal,
         Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        ' Transfer-in posting forwards three Decimals in a row: cost, last cost and new unit cost.
        ' Reordering them would compile but post wrong values.
        Dim returnValue As Integer = -1
        Try
            returnValue = InventoryData.qryMMSInventory_TransferIn _
        (entityID, itemID, _
         transactionTime, startDate, endDate, _
         quantity, cost, lastCost, newInventoryUnitCost,
         transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_TransferIn

#Region "qryMMSInventory_GetItemCountSummary_Reader"

    ''' <summary>
    ''' The list is built entirely inside the Using block because the reader is disposed on leaving
    ''' it, including when construction throws. The result is Nothing if the query or construction
    ''' fails and the policy swallows the exception.
    ''' </summary>
    Public Shared Function GetInventoryItemCount(ByVal entityID As Long, ByVal monthEndDate As DateTime) As InventoryItemDetailsList
        Dim returnValue As InventoryItemDetailsList = Nothing
        Try

            Using reader As IDataReader = InventoryData.qryMMSInventory_GetItemCountSummary_Reader(entityID, monthEndDate)
                returnValue = New InventoryItemDetailsList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_GetItemCountSummary_Reader

#Region "qryMMSInventory_GetItemCountByGroup_Reader"

    ''' <summary>
    ''' Same reader pattern as GetInventoryItemCount, grouped by period date. The constructor
    ''' receives a True flag whose effect is defined by InventoryItemSummaryDetailsList.
    ''' </summary>
    Public Shared Function GetInventorySummary(ByVal entityID As Long, ByVal periodDate As DateTime) As InventoryItemSummaryDetailsList
        Dim returnValue As InventoryItemSummaryDetailsList = Nothing
        Try

            Using reader As IDataReader = InventoryData.qryMMSInventory_GetItemCountByGroup_Reader(entityID, periodDate)
                returnValue = New InventoryItemSummaryDetailsList(reader, True)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_GetItemCountByGroup_Reader

#Region "qryMMSInventory_GetAdjustmentsByItemID_Reader"

    ''' <summary>
    ''' Returns a single StockVariance or Nothing. Callers must handle Nothing both for an empty
    ''' result and for a swallowed failure.
    ''' </summary>
    Public Shared Function Adjustment(ByVal entityID As Long, ByVal itemID As Long, ByVal startDate As Date, ByVal endDate As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As StockVariance
        Dim returnValue As StockVariance = Nothing
        Try
            Using reader As IDataReader = InventoryData.qryMMSInventory_ListValuesByItemID_Reader(entityID, itemID, startDate, endDate, transaction)
                ' Only the first row is consumed; any further rows are discarded when the reader
                ' is disposed.
                If reader.Read Then returnValue = New StockVariance(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
#End Region ' qryMMSInventory_GetAdjustmentsByItemID_Reader

#Region "qryMMSInventory_ListStockValuesByTransactionStockCountLocationID_Reader"

    ''' <summary>
    ''' Builds a collection from every row for the given count location and date range. Passing the
    ''' caller's transaction makes rows written earlier in that same transaction visible to this
    ''' read.
    ''' </summary>
    Public Shared Function ListStockValuesByTransactionStockCountLocationID(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal transactionStockCountLocationID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As StockVarianceCollection
        Dim returnValue As StockVarianceCollection = Nothing
        Try
            Using reader As IDataReader = InventoryData.qryMMSInventory_ListStockValuesByTransactionStockCountLocationID_Reader(entityID, startDate, endDate, transactionStockCountLocationID, transaction)
                returnValue = New StockVarianceCollection(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region ' qryMMSInventory_ListStockValuesByTransactionStockCountLocationID_Reader

#Region "Task Processing"

    ''' <summary>
    ''' Normal scheduled entry point: runs daily balance processing with dataInitialization False.
    ''' </summary>
    Public Shared Sub TaskDailyStockBalance(ByVal taskController As ITaskController)
        ProcessTaskDailyStockBalance(taskController, False)
    End Sub

    ''' <summary>
    ''' Data-initialisation entry point. The True flag is carried into each adjust message and each
    ''' progress update, and it also triggers the per-entity cache removal after the day loop.
    ''' </summary>
    Public Shared Sub TaskDailyStockBalanceDataInitialization(ByVal taskController As ITaskController)
        ProcessTaskDailyStockBalance(taskController, True)
    End Sub

    ''' <summary>
    ''' For every store, this replays item corrections, then sends one end-of-day adjust message per
    ''' unsent calendar day before the current business day. Progress is saved after each message. A
    ''' failure in one store is logged and the loop moves on to the next.
    ''' </summary>
    Private Shared Sub ProcessTaskDailyStockBalance(ByVal taskController As ITaskController, ByVal dataInitialization As Boolean)

        ' taskController may be Nothing, such as when run outside a task host, so every status or
        ' cancellation use is guarded.
        If taskController IsNot Nothing Then
            taskController.SetStatusMsg("Start processing of daily stock balance table.")
        End If

        ' An instance is needed because TaskDailyStockBalanceItemCorrection is an instance method
        ' whose repositories are resolved lazily and cached on the instance. Creating it once here
        ' means they are resolved once for all entities.
        Dim inventoryService As New InventoryService
        Dim dailyStockBalanceRepository As IEntityDailyStockBalanceRepository = IoC.Resolve(Of IEntityDailyStockBalanceRepository)
        ' The same repository instance is reused below for per-entity reads and is passed into the
        ' progress updates.
        Dim entities As EntityDailyStockBalanceList = dailyStockBalanceRepository.SelectAllStores

        ' countCurrent starts at 1 so the status reads "1 of N" for the first entity.
        Dim countAll As Integer = entities.Count
        Dim countCurrent As Integer = 1

        ' Each entity has its own Try, so an exception from the correction pass, the definition
        ' read or a message send skips only the remainder of that entity.
        For Each dailyEntity In entities
            Try
                If taskController IsNot Nothing Then
                    taskController.SetStatusMsg(String.Format("Processing of daily stock balance for EntityID:{0} ({1} of {2})",
                                                              dailyEntity.EntityID,
                                                              countCurrent,
                                                              countAll))
                End If

                ' Initialise Item Change Information
                inventoryService.TaskDailyStockBalanceItemCorrection(dailyEntity.EntityID, taskController)

                ' The full definition is read after the correction pass, so the loop uses the
                ' latest LastSentBusinessDay and BlockedUntilBusinessDay. If Select returns
                ' Nothing, the dereference below throws and the catch logs it for this entity.
                Dim entityDailyDefinition As EntityDailyStockBalance = dailyStockBalanceRepository.[Select](dailyEntity.EntityID)
                ' The current business day comes from the entity's local time, not the server
                ' clock, so stores in different time zones catch up to their own day.
                Dim cday As MxDay = GetLocalCurrentBusinessDay(dailyEntity.EntityID)

                ' Processing resumes on the day after the last one already sent.
                Dim startCalendarDay As Date = entityDailyDefinition.LastSentBusinessDay.AddDays(1)
                Dim endCalendarDay As Date = cday.CalendarDay

                ' Process the entity until it catches up with Current Day or is blocked until.
                While (startCalendarDay < endCalendarDay AndAlso
                        (Not entityDailyDefinition.BlockedUntilBusinessDay.HasValue OrElse
                        entityDailyDefinition.BlockedUntilBusinessDay.Value < endCalendarDay))

                    ' The loop runs while the day is strictly before the current business day and
                    ' the entity is either unblocked or blocked until a day before it. Example:
                    ' last sent day D and current day D+4 send D+1, D+2 and D+3, but never the
                    ' current day. A block on D+4 or later stops the whole range. CInt narrows the
                    ' entity ID and throws OverflowException above Int32.MaxValue.
                    Dim msg As New InventoryDailyAdjustMessage(CInt(entityDailyDefinition.EntityID), startCalendarDay, InventoryAdjustType.EndOfDay, dataInitialization)
                    msg.Send()
                    ' Saving progress right after each send means a cancellation or exception
                    ' resumes on the next run from the first unsent day instead of resending days.
                    EntityDailyStockBalanceService.UpdateLastSentBusinessDayWithCache(entityDailyDefinition.EntityID, startCalendarDay, dailyStockBalanceRepository, dataInitialization)

                    startCalendarDay = startCalendarDay.AddDays(1)

                    ' Cancellation is checked after each sent day. Exit While still lets the cache
                    ' step and the outer cancellation check run.
                    If taskController IsNot Nothing Then
                        If taskController.IsCancelled Then Exit While
                    End If

                End While

                ' The removal happens only in data-initialisation mode, including when
                ' cancellation stopped the day loop early.
                If dataInitialization Then
                    ' if EoD and data initialisation, clear the entity entry in cache so newly processed inventory EoD item records are recorded.
                    ServiceCache.RemoveEntityDailyStockBalanceSpecific(dailyEntity.EntityID)
                End If
            Catch ex As Exception
                ' The error is logged and swallowed here; it does not go through the service
                ' exception policy, and processing continues with the next entity.
                MxLogger.LogError(MxLogger.LogCategory.Task, "Exception occurred initialising daily stock balance for entityID:[{0}]. Exception: {1}",
                                  dailyEntity.EntityID, ex.ToString())
            End Try
            ' The counter advances whether the entity succeeded or failed, keeping the "n of N"
            ' status aligned with list position.
            countCurrent = countCurrent + 1
            ' Cancellation is checked once per entity, after its catch, so an entity interrupted
            ' mid-way still has its counter and cache handling done.
            If Not taskController Is Nothing Then
                If taskController.IsCancelled Then Exit For
            End If
        Next

        ' Reached after the full list or after a cancellation exit.
        If taskController IsNot Nothing Then
            taskController.SetStatusMsg("Completed processing of daily stock balance table.")
        End If
    End Sub

    ''' <summary>
    ''' Converts the entity's local time into its trading day. The returned MxDay's CalendarDay
    ''' serves as both the processing bound and the block day.
    ''' </summary>
    Public Shared Function GetLocalCurrentBusinessDay(ByVal entityID As Long) As MxDay
        Dim localDateTime As Date = EntityService.GetLocalEntityTime(entityID)
        Return MXDayService.RetrieveTradingDayInfoForTradingTime(entityID, localDateTime, True)
    End Function

    ''' <summary>
    ''' Rewinds processing to the day before businessDay and blocks sending until the entity's
    ''' current calendar day. Because the send loop requires the block day to be earlier than the
    ''' current day, sending resumes only once the entity's business day moves past it.
    ''' </summary>
    Public Shared Sub BlockDailyStockProcessing(ByVal entityId As Long, ByVal businessDay As Date)
        Dim currentBusinessDay As MxDay = GetLocalCurrentBusinessDay(entityId)
        ResetDailyStockProcessing(entityId, businessDay, currentBusinessDay.CalendarDay)
    End Sub

    ''' <summary>
    ''' Rewinds without blocking. BlockedUntilBusinessDay is set only when a value is supplied, so
    ''' an existing block is left unchanged by this overload.
    ''' </summary>
    Public Shared Sub ResetDailyStockProcessing(ByVal entityId As Long, ByVal businessDay As Date)
        ResetDailyStockProcessing(entityId, businessDay, Nothing)
    End Sub

    ''' <summary>
    ''' Rewinds the entity's day markers, optionally sets a block, and deletes per-item daily
    ''' balance rows from the rewind day. All of this happens in one RepeatableRead transaction and
    ''' is audited both on success and on failure.
    ''' </summary>
    Private Shared Sub ResetDailyStockProcessing(ByVal entityId As Long, ByVal businessDay As Date, ByVal blockBusinessDay As Date?)
        ' The send loop starts at LastSentBusinessDay plus one, so rewinding to the day before
        ' businessDay makes businessDay the first day sent again. Example: businessDay D gives
        ' reprocessFromDay D-1 and a next send of D.
        Dim reprocessFromDay As Date = DateAdd(DateInterval.Day, -1, businessDay)
        ' The transaction is started outside the Try block, so a failure to begin it propagates to
        ' the caller without rollback or audit.
        Dim transaction As SqlClient.SqlTransaction = Nothing

        'Start a transaction.
        transaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)

        ' Both repositories are resolved per call rather than through the instance properties,
        ' because this method is Shared.
        Dim entityDailyStockService As IEntityDailyStockBalanceRepository = IoC.Resolve(Of IEntityDailyStockBalanceRepository)
        Dim entityItemDailyStockService As IEntityItemDailyStockBalanceRepository = IoC.Resolve(Of IEntityItemDailyStockBalanceRepository)

        ' This text only feeds the audit messages and has no effect on processing.
        Dim blockedDayLog As String = "No Blocked Day"
        If blockBusinessDay.HasValue Then
            blockedDayLog = blockBusinessDay.Value.ToString
        End If

        ' Every step from here to the commit shares the transaction. Any exception rolls
        ' everything back and is recorded as an audit entry rather than rethrown, so callers get
        ' no signal of failure.
        Try
            ' Reset the last LastBusinessDay and LastSentBusinessDay
            Dim entity As EntityDailyStockBalance = entityDailyStockService.Select(entityId, transaction)
            ' An entity without a daily balance row throws into the catch below, which rolls back
            ' and audits the error.
            If entity Is Nothing Then
                Throw New Exception(String.Format("EntityID {0} is not setup for Daily Balance Processing", entityId))
            End If


            ' because we do this for the next day AFTER the last LastSentBusinessDay or LastBusinessDay.
            If entity.LastBusinessDay > reprocessFromDay OrElse entity.LastSentBusinessDay > reprocessFromDay Then
                ' Both markers are set to reprocessFromDay when either is later than it, so they
                ' move together. Markers already at or before that day stay as they are; this
                ' method never moves them forward. Example: LastBusinessDay D+5 and
                ' LastSentBusinessDay D+2 with reprocessFromDay D both become D.
                entity.LastSentBusinessDay = reprocessFromDay
                entity.LastBusinessDay = reprocessFromDay
            End If

            ' Block Daily Stock Processing until specified date
            If blockBusinessDay.HasValue Then
                ' The block replaces any earlier block value for this entity.
                entity.BlockedUntilBusinessDay = blockBusinessDay
            End If

            ' Update Daily Balance
            EntityDailyStockBalanceService.UpdateWithCache(entity, transaction, entityDailyStockService)

            ' Delete Daily Stock Balance Entries per Item
            entityItemDailyStockService.Reset(entityId, reprocessFromDay, transaction)

            ' TFS 10488 Ensure auditing
            AuditMessage(entityId, AuditItem.AuditCategory.Services, AuditItem.AuditEvent.DailyStockBalanceReset,
                         "Reset Daily Stock Balance Processing",
                         String.Format("EntityID # {0} ReprocessFromDay: {1} BlockUntilDay: {2} Reset Day: {3} ",
                                       entityId, entity.LastBusinessDay, blockedDayLog, reprocessFromDay),
                         Nothing)

            'Commit transaction
            DataUtility.CommitTransaction(transaction)

        Catch ex As Exception
            ' The rollback discards the marker update, the block and the item reset together, so
            ' no partial reset is left behind.
            DataUtility.RollbackTransaction(transaction)
            ' The error audit is written after the rollback, so it does not share the discarded
            ' transaction.
            AuditMessage(entityId, AuditItem.AuditCategory.Services, AuditItem.AuditEvent.DailyStockBalanceReset,
                       "Error On Reset Daily Stock Balance Processing",
                       String.Format("EntityID # {0} Reset Day: {1} BlockUntilDay {2} Error: {3} ",
                                      entityId, reprocessFromDay, blockedDayLog, ex.ToString()),
                       Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Builds a standard audit item for the category and event, wraps it with the optional ordering
    ''' list, and submits it through AuditService.
    ''' </summary>
    Public Shared Sub AuditMessage(ByVal entityID As Long, _
                                   ByVal auditCategory As AuditItem.AuditCategory, _
                                   ByVal auditEvent As AuditItem.AuditEvent, _
                                   ByVal title As String, _
                                   ByVal message As String, _
                                   Optional ByVal auditOrderingList As AuditOrderingList = Nothing)
        ' CInt narrows the entity ID and throws OverflowException for values above Int32.MaxValue.
        AuditService.Audit(New AuditableItemOrdering(AuditService.GetStandardAuditItem(auditCategory, auditEvent, _
                                                        title, _
                                                        message, _
                                                        CInt(entityID), _
                                                        Nothing), _
                                                     auditOrderingList))
    End Sub

#End Region

#Region "Daily Entity Item Stock"
    ''' <summary>
    ''' Backing field for the lazily resolved item repository. It is Nothing until first use and
    ''' then kept for the life of this instance.
    ''' </summary>
    Private _entityItemDailyStockService As IEntityItemDailyStockBalanceRepository
    ''' <summary>
    ''' Resolves the repository on first access and returns the same object on every later access
    ''' from this instance.
    ''' </summary>
    Private ReadOnly Property EntityItemDailyStockService As IEntityItemDailyStockBalanceRepository
        Get
            If _entityItemDailyStockService Is Nothing Then
                _entityItemDailyStockService = IoC.Resolve(Of IEntityItemDailyStockBalanceRepository)
            End If
            Return _entityItemDailyStockService
        End Get
    End Property

    ''' <summary>
    ''' Backing field for the lazily resolved entity repository, cached per instance in the same
    ''' way.
    ''' </summary>
    Private _entityDailyStockService As IEntityDailyStockBalanceRepository
    ''' <summary>
    ''' Same lazy resolve-once pattern as EntityItemDailyStockService.
    ''' </summary>
    Private ReadOnly Property EntityDailyStockService As IEntityDailyStockBalanceRepository
        Get
            If _entityDailyStockService Is Nothing Then
                _entityDailyStockService = IoC.Resolve(Of IEntityDailyStockBalanceRepository)
            End If
            Return _entityDailyStockService
        End Get
    End Property
    ''' <summary>
    '''  Execute the existing adjust messages again
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TaskDailyStockBalanceItemCorrection(ByVal entityID As Long, ByVal taskController As MMS.Utilities.ITaskController)
        ' Each returned record carries the item's own progress markers plus
        ' EntityLastSentBusinessDay, which bounds how far its corrections may go.
        Dim itemRecords As EntityItemDailyStockBalanceList = EntityItemDailyStockService.ListForDailyCorrection(entityID)
        ' Reassigned for every item before its day loop.
        Dim processDate As Date
        ' Items are processed one after another. A cancellation during any item stops all
        ' remaining items for this entity.
        For Each itemRecord In itemRecords
            ' 45 days window only to avoid processing too many days in the past.
            processDate = New Date(Math.Max(If(itemRecord.LastBusinessDay > itemRecord.LastSentCorrectionBusinessDay, itemRecord.LastBusinessDay, itemRecord.LastSentCorrectionBusinessDay).AddDays(1).Ticks, Date.Today.AddDays(-45).Ticks))
            ' The bound is inclusive, so the entity's last sent day is also corrected for this
            ' item.
            While processDate <= itemRecord.EntityLastSentBusinessDay
                ' Looks up the trading day for each calendar day. It may return Nothing when no
                ' trading day exists for that date.
                Dim dbusday As MxDay = MXDayService.GetForCalendarDay_ReturnDay(entityID, processDate)
                ' A missing trading day is logged in the Else branch and skipped; the loop still
                ' moves on to the next day.
                If Not dbusday Is Nothing Then
                    ' A DayClose equal to the SQL maximum sentinel means the day has not closed
                    ' yet. Nothing is sent or recorded for it, and processing continues with the
                    ' following day.
                    If dbusday.DayClose <> MxConstants.SQL_MAXDATETIME Then
                        ' The message time is one second before DayClose, which places it inside
                        ' that trading day rather than at the boundary. The final True is this
                        ' message's initialisation flag, matching the data-initialisation setting
                        ' used by the day-level messages.
                        Dim msg As New InventoryEntityDailyAdjustMessage(CInt(itemRecord.EntityID), itemRecord.ItemID, dbusday.DayClose.AddSeconds(-1), InventoryAdjustType.EndOfDay, True)
                        msg.Send()
                        ' Progress is recorded per day using the trading day's CalendarDay. A
                        ' later successful day can therefore move the marker past a skipped open
                        ' or missing day, and the next run will not revisit it.
                        EntityItemDailyStockService.UpdateLastSentCorrectionBusinessDay(itemRecord.EntityID, itemRecord.ItemID, dbusday.CalendarDay)
                        ' Logged only for days actually sent, naming the entity, item and calendar
                        ' date.
                        MxLogger.LogInformation(MxLogger.LogCategory.Task, MxLogger.EventId.Processing_Message, Nothing, "TaskDailyStockBalanceItemCorrection", Nothing, "EntityId {0} Item {1} ProcessDate {2} ", itemRecord.EntityID, itemRecord.ItemID, processDate)
                    End If
                Else
                    ' Logged as an error, but the item's correction marker is not advanced for
                    ' this date.
                    MxLogger.LogError(MxLogger.LogCategory.Task, MxLogger.EventId.Processing_Message, Nothing, "TaskDailyStockBalanceItemCorrection", Nothing, "EntityId {0} Item {1} Missing Trading Day {2} ", itemRecord.EntityID, itemRecord.ItemID, processDate)
                End If
                ' Steps exactly one calendar day at a time, so every date up to the bound is
                ' checked.
                processDate = DateAdd(DateInterval.Day, 1, processDate)
                ' Cancellation is checked after every day. Exit Sub skips the rest of this item
                ' and all later items; the per-day markers already written let the next run
                ' continue from where this one stopped.
                If (Not taskController Is Nothing) Then
                    If (taskController.IsCancelled) Then
                        Exit Sub
                    End If
                End If
            End While
        Next
    End Sub

#End Region

End Class
