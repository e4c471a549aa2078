Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports System.Data.SqlClient

Namespace Interfaces.Inventory.InventoryItems
    ''' <summary>
    ''' Most posting members return a Boolean and take an optional SqlTransaction, so every posting
    ''' can be enlisted in the caller's open transaction; UpdateInventory_Production returns an
    ''' Integer instead.
    ''' </summary>
    Public Interface IInventoryItem
        ''' <summary>
        ''' revenueCentreID is a nullable Byte, so Nothing is an accepted value here.
        ''' </summary>
        Function UpdateInventory_Sale(transactionSalesItemID As Long, revenueCentreID As Byte?, Optional transaction As SqlTransaction = Nothing) As Boolean
        Function UpdateInventory_Waste(clerkID As Long, clerkName As String, reason As String, salesItemID As Long, transactionWasteID As Long, comment As String, Optional transaction As SqlTransaction = Nothing) As Boolean
        Function UpdateInventory_Sampling(clerkID As Long, clerkName As String, reason As String, salesItemID As Long, transactionWasteID As Long, comment As String, Optional transaction As SqlTransaction = Nothing) As Boolean
        ''' <summary>
        ''' transactionItemBOMMakeID defaults to 0 when omitted, and the call returns an Integer
        ''' rather than a success flag.
        ''' </summary>
        Function UpdateInventory_Production(batchNo As Integer, batchDate As Date, clerkIDName As String, Optional transactionItemBOMMakeID As Int32 = 0, Optional transaction As SqlTransaction = Nothing) As Integer
        Function CreateInventory_StockCount(clerkID As Long, clerkname As String, Optional transaction As SqlTransaction = Nothing) As Boolean
        ''' <summary>
        ''' A Sub taking the count detail and two StockVariance values; since it returns nothing, a
        ''' failure can reach the caller only as an exception.
        ''' </summary>
        Sub UpdateInventory_StockCountBatchAdjust(detail As TransactionStockCount, countTimeAdjustment As StockVariance, processingTimeAdjustment As StockVariance, Optional transaction As SqlTransaction = Nothing)
        Sub FulfillmentDispatch(Optional transaction As SqlTransaction = Nothing)
        Sub SendInventoryMessage()
        Sub SendStockCountMessage()
        ReadOnly Property Cost As Decimal
        ReadOnly Property YieldCorrectionFactor As Double
        Sub AdjustForYieldCorrectionFactor()
        ReadOnly Property ToppingCount As Integer
        Function UpdateInventory_InternalUse(clerkID As Long, clerkName As String, reason As String, comment As String, Optional transaction As SqlTransaction = Nothing) As Boolean
        ''' <summary>
        ''' includeSalesBOMs defaults to False, so callers must pass True explicitly to get a
        ''' different list.
        ''' </summary>
        Function InventoryComponents(Optional includeSalesBOMs As Boolean = False) As ItemComponentList
        ''' <summary>
        ''' Overload of UpdateInventory_Waste that adds two stock-on-hand quantities, each paired
        ''' with its unit as a String.
        ''' </summary>
        Function UpdateInventory_Waste(clerkID As Long, clerkName As String, reason As String, salesItemID As Long, transactionWasteID As Long, comment As String, stockOnHand1 As Double, stockUnit1 As String, stockOnHand2 As Double, stockUnit2 As String, Optional transaction As SqlTransaction = Nothing) As Boolean
        Sub SetComponentProperties(zoneId As Integer?, serviceTypeId As Integer?)
        ''' <summary>
        ''' Unlike most members, the SqlTransaction is required here; originalApplyDate is a
        ''' nullable Date, so Nothing may be passed.
        ''' </summary>
        Function UpdateInventory_StockCount(clerkId As Long, clerkName As String, countTime As Date, countTimeAdjustment As StockVariance, processingTimeAdjustment As StockVariance, originalApplyDate As Date?, transactionStockCountLocationId As Long, transaction As SqlTransaction) As Boolean
        ''' <summary>
        ''' Takes four stock-on-hand quantities as Doubles and a required SqlTransaction.
        ''' </summary>
        Function UpdateInventory_StockCountChange(transactionStockCountLocationId As Long, clerkId As Long, clerkName As String, stockOnHand1 As Double, stockOnHand2 As Double, stockOnHand3 As Double, stockOnHand4 As Double, countTime As Date, transaction As SqlTransaction) As Boolean
    End Interface
End Namespace
