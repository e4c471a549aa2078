Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports System.Data.SqlClient
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems

''' <summary>
''' The inventory items that replace a sold item's components under its modifier rules; every
''' movement is posted through the replacing items. A ModifierRule carries no replacement data
''' yet, so no rule applies and AppliedModifiers stays False (the factory then builds the item
''' by its type).
''' </summary>
Public Class ModifierReplacements
    Implements IInventoryItem

    ''' <summary>
    ''' Holds the replacing items that each member below forwards to, in list order; the field is
    ''' ReadOnly, so only the list's contents can change, never the list itself.
    ''' </summary>
    Private ReadOnly _items As New List(Of IInventoryItem)

    Sub New(ByVal entityId As Long, ByVal itemId As Long, ByVal transactionDate As Date, ByVal period As MxPeriod,
            ByVal salesQuantity As Double, ByVal salesUnitAmount As Double, ByVal salesValue As Decimal, ByVal salesUnit As String,
            ByVal inventoryUnit As String, ByVal itemType As String, ByVal zoneId As Integer, ByVal serviceTypeId As Integer,
            ByVal businessDay As Date, ByVal modifierRuleList As List(Of ModifierRule), ByVal modifierUsage As ModifierUsage,
            ByVal transaction As SqlTransaction)
    End Sub

    ''' <summary>
    ''' With an empty list every Boolean member still returns True and every sum returns 0, so this
    ''' flag, not those results, tells whether anything was posted.
    ''' </summary>
    Public ReadOnly Property AppliedModifiers As Boolean
        Get
            Return _items.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Calls action on every item and ANDs the results; action(i) runs before AndAlso, so a False
    ''' skips no later item: results True, False, True post all three and return False. An empty
    ''' list returns True. An exception from any item stops the loop and propagates, and items
    ''' already called are not undone here.
    ''' </summary>
    Private Function All(ByVal action As Func(Of IInventoryItem, Boolean)) As Boolean
        Dim ok As Boolean = True
        For Each i In _items
            ok = action(i) AndAlso ok
        Next
        Return ok
    End Function

    Public Function UpdateInventory_Sale(transactionSalesItemID As Long, revenueCentreID As Byte?, Optional transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Sale
        ' Posts the sale through each replacing item with the same ids and transaction; the result
        ' is True only if every item reports True.
        Return All(Function(i) i.UpdateInventory_Sale(transactionSalesItemID, revenueCentreID, transaction))
    End Function

    Public Function UpdateInventory_Waste(clerkID As Long, clerkName As String, reason As String, salesItemID As Long, transactionWasteID As Long, comment As String, Optional transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Waste
        ' Forwards the same waste arguments and transaction to each item through All.
        Return All(Function(i) i.UpdateInventory_Waste(clerkID, clerkName, reason, salesItemID, transactionWasteID, comment, transaction))
    End Function

    Public Function UpdateInventory_Waste(clerkID As Long, clerkName As String, reason As String, salesItemID As Long, transactionWasteID As Long, comment As String, stockOnHand1 As Double, stockUnit1 As String, stockOnHand2 As Double, stockUnit2 As String, Optional transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Waste
        ' Each item receives the same two quantities and units unchanged, not a share of them.
        Return All(Function(i) i.UpdateInventory_Waste(clerkID, clerkName, reason, salesItemID, transactionWasteID, comment, stockOnHand1, stockUnit1, stockOnHand2, stockUnit2, transaction))
    End Function

    Public Function UpdateInventory_Sampling(clerkID As Long, clerkName As String, reason As String, salesItemID As Long, transactionWasteID As Long, comment As String, Optional transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Sampling
        ' Sampling goes to each item through All, like waste, with the same arguments.
        Return All(Function(i) i.UpdateInventory_Sampling(clerkID, clerkName, reason, salesItemID, transactionWasteID, comment, transaction))
    End Function

    Public Function UpdateInventory_Production(batchNo As Integer, batchDate As Date, clerkIDName As String, Optional transactionItemBOMMakeID As Integer = 0, Optional transaction As SqlTransaction = Nothing) As Integer Implements IInventoryItem.UpdateInventory_Production
        ' Adds up the Integer each item returns: items returning 2 and 3 give 5; an empty list
        ' gives 0, and Enumerable.Sum on Integer is checked, so a total past Integer.MaxValue
        ' throws OverflowException.
        Return _items.Sum(Function(i) i.UpdateInventory_Production(batchNo, batchDate, clerkIDName, transactionItemBOMMakeID, transaction))
    End Function

    Public Function CreateInventory_StockCount(clerkID As Long, clerkname As String, Optional transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.CreateInventory_StockCount
        Return All(Function(i) i.CreateInventory_StockCount(clerkID, clerkname, transaction))
    End Function

    Public Sub UpdateInventory_StockCountBatchAdjust(detail As TransactionStockCount, countTimeAdjustment As StockVariance, processingTimeAdjustment As StockVariance, Optional transaction As SqlTransaction = Nothing) Implements IInventoryItem.UpdateInventory_StockCountBatchAdjust
        ' List.ForEach calls each item in order; an exception from one skips the rest and
        ' propagates, and no result is gathered.
        _items.ForEach(Sub(i) i.UpdateInventory_StockCountBatchAdjust(detail, countTimeAdjustment, processingTimeAdjustment, transaction))
    End Sub

    Public Sub FulfillmentDispatch(Optional transaction As SqlTransaction = Nothing) Implements IInventoryItem.FulfillmentDispatch
        ' Same ForEach fan-out, with the caller's transaction passed to every item.
        _items.ForEach(Sub(i) i.FulfillmentDispatch(transaction))
    End Sub

    Public Sub SendInventoryMessage() Implements IInventoryItem.SendInventoryMessage
        _items.ForEach(Sub(i) i.SendInventoryMessage())
    End Sub

    Public Sub SendStockCountMessage() Implements IInventoryItem.SendStockCountMessage
        _items.ForEach(Sub(i) i.SendStockCountMessage())
    End Sub

    Public ReadOnly Property Cost As Decimal Implements IInventoryItem.Cost
        Get
            ' Sum of the items' Cost: 1.20 and 0.80 give 2.00; an empty list gives 0.
            Return _items.Sum(Function(i) i.Cost)
        End Get
    End Property

    ''' <summary>Each replacing item carries its own factor, so the group's is 1.</summary>
    Public ReadOnly Property YieldCorrectionFactor As Double Implements IInventoryItem.YieldCorrectionFactor
        Get
            Return 1
        End Get
    End Property

    Public Sub AdjustForYieldCorrectionFactor() Implements IInventoryItem.AdjustForYieldCorrectionFactor
        ' Each item adjusts itself; this method applies no factor of its own.
        _items.ForEach(Sub(i) i.AdjustForYieldCorrectionFactor())
    End Sub

    Public ReadOnly Property ToppingCount As Integer Implements IInventoryItem.ToppingCount
        Get
            ' Total of the items' topping counts: 2 and 1 give 3; the Integer sum is checked, so
            ' overflow throws.
            Return _items.Sum(Function(i) i.ToppingCount)
        End Get
    End Property

    Public Function UpdateInventory_InternalUse(clerkID As Long, clerkName As String, reason As String, comment As String, Optional transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_InternalUse
        Return All(Function(i) i.UpdateInventory_InternalUse(clerkID, clerkName, reason, comment, transaction))
    End Function

    Public Function InventoryComponents(Optional includeSalesBOMs As Boolean = False) As ItemComponentList Implements IInventoryItem.InventoryComponents
        ' Builds a new list by appending each item's components in list order; nothing here merges
        ' a component that two items both return.
        Dim list As New ItemComponentList
        _items.ForEach(Sub(i) list.AddRange(i.InventoryComponents(includeSalesBOMs)))
        Return list
    End Function

    Public Sub SetComponentProperties(zoneId As Integer?, serviceTypeId As Integer?) Implements IInventoryItem.SetComponentProperties
        ' Passes the same nullable zone and service type to every item; Nothing is forwarded as
        ' is.
        _items.ForEach(Sub(i) i.SetComponentProperties(zoneId, serviceTypeId))
    End Sub

    Public Function UpdateInventory_StockCount(clerkId As Long, clerkName As String, countTime As Date, countTimeAdjustment As StockVariance, processingTimeAdjustment As StockVariance, originalApplyDate As Date?, transactionStockCountLocationId As Long, transaction As SqlTransaction) As Boolean Implements IInventoryItem.UpdateInventory_StockCount
        ' Every item gets the same count time, adjustments and location id inside the required
        ' transaction; True only if all report True.
        Return All(Function(i) i.UpdateInventory_StockCount(clerkId, clerkName, countTime, countTimeAdjustment, processingTimeAdjustment, originalApplyDate, transactionStockCountLocationId, transaction))
    End Function

    Public Function UpdateInventory_StockCountChange(transactionStockCountLocationId As Long, clerkId As Long, clerkName As String, stockOnHand1 As Double, stockOnHand2 As Double, stockOnHand3 As Double, stockOnHand4 As Double, countTime As Date, transaction As SqlTransaction) As Boolean Implements IInventoryItem.UpdateInventory_StockCountChange
        ' The four stock-on-hand figures are passed unchanged to each item, not divided among
        ' them.
        Return All(Function(i) i.UpdateInventory_StockCountChange(transactionStockCountLocationId, clerkId, clerkName, stockOnHand1, stockOnHand2, stockOnHand3, stockOnHand4, countTime, transaction))
    End Function

End Class
