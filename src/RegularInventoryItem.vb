Imports Brinofen.Services.Interfaces.Inventory.InventoryItems
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Services.BaseSystem.Queues
Imports System.Data.SqlClient

''' <summary>
''' A stocked (non-recipe) item: every movement is posted for the item itself, in its inventory
''' unit, against the period's balance, and its cost is the quantity at the store's inventory unit
''' cost.
''' </summary>
Public Class RegularInventoryItem
    Implements IInventoryItem

    ''' <summary>
    ''' Set once by Init and the constructors and never changed afterwards, except quantity, which
    ''' AdjustForYieldCorrectionFactor rescales in place.
    ''' </summary>
    Private entityID As Long
    Private itemID As Long
    Private transactionDate As Date
    Private period As MxPeriod
    ''' <summary>
    ''' Held in the item's inventory unit. Cost and every posting read it at call time, so they use
    ''' whatever the yield adjustment has made of it.
    ''' </summary>
    Private quantity As Double
    Private salesAmount As Decimal
    ''' <summary>
    ''' The first constructor takes this from its argument. The second takes it from the store's
    ''' settings, so it stays Nothing there when no settings are found, and Nothing then goes into
    ''' the posted records and the component.
    ''' </summary>
    Private inventoryUnit As String
    Private _businessDay As Date
    ''' <summary>
    ''' The store's settings for this item. When this is Nothing, UnitCost falls back to 0 and
    ''' YieldCorrectionFactor to 1, so postings still run but at zero cost.
    ''' </summary>
    Private _entityItem As Brinofen.BusinessObjects.InventoryMovement.EntityItem
    ''' <summary>
    ''' Nothing until SetComponentProperties is called; only InventoryComponents reads this and
    ''' _componentServiceTypeId.
    ''' </summary>
    Private _componentZoneId As Int32?
    Private _componentServiceTypeId As Int32?

    ''' <summary>
    ''' The sold quantity is converted from salesUnit to inventoryUnit. On failure an error is
    ''' logged and the quantity stays 0, so nothing moves.
    ''' </summary>
    Sub New(ByVal entityId As Long, ByVal itemId As Long, ByVal transactionDate As Date, ByVal period As MxPeriod,
            ByVal salesQuantity As Double, ByVal salesAmount As Decimal, ByVal salesUnit As String, ByVal inventoryUnit As String,
            ByVal businessDay As Date, ByVal transaction As SqlTransaction,
            ByVal entityItem As Brinofen.BusinessObjects.InventoryMovement.EntityItem)
        ' Init runs before the unit conversion, so a settings lookup by Init happens even when the
        ' conversion then fails.
        Init(entityId, itemId, transactionDate, period, salesAmount, businessDay, transaction, entityItem)
        Me.inventoryUnit = inventoryUnit
        ' A failed conversion only logs. The object is still built and its methods still post,
        ' with the quantity described above.
        If Not UnitService.ConvertUnit(salesUnit, inventoryUnit, salesQuantity, quantity, transaction) Then
            MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "RegularInventoryItem:New", Nothing,
                              "Failed to convert SalesUnit [{0}] to [{1}] for ItemID:[{2}] EntityID:[{3}] TransactionDate:[{4:yyyy-MMM-dd HH:mm:ss}]",
                              salesUnit, inventoryUnit, itemId, entityId, transactionDate)
        End If
    End Sub

    ''' <summary>
    ''' Dispatch of a quantity already in the item's inventory unit; the period and business day
    ''' are those of the transaction date.
    ''' </summary>
    Sub New(ByVal entityId As Long, ByVal itemId As Long, ByVal transactionDate As Date, ByVal quantity As Double, ByVal salesAmount As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing)
        ' The period and calendar day come from services keyed on the transaction date, read
        ' within the caller's transaction when one is passed. Passing Nothing as the settings
        ' makes Init look them up.
        Init(entityId, itemId, transactionDate, PeriodDetailService.GetPeriodForDate_MXPeriod(transactionDate, transaction), salesAmount,
             MXDayService.GetCalendarDayForTradingTime(entityId, transactionDate, transaction), transaction, Nothing)
        If _entityItem IsNot Nothing Then inventoryUnit = _entityItem.InventoryUnit
        ' No unit conversion here: the caller's quantity is taken as already in the inventory
        ' unit.
        Me.quantity = quantity
    End Sub

    ''' <summary>Without the store's settings given, they are read for the item.</summary>
    Private Sub Init(ByVal entityId As Long, ByVal itemId As Long, ByVal transactionDate As Date, ByVal period As MxPeriod, ByVal salesAmount As Decimal,
                     ByVal businessDay As Date, ByVal transaction As SqlTransaction, ByVal entityItem As Brinofen.BusinessObjects.InventoryMovement.EntityItem)
        Me.entityID = entityId
        Me.itemID = itemId
        Me.transactionDate = transactionDate
        Me.period = period
        Me.salesAmount = salesAmount
        _businessDay = businessDay
        ' The lookup runs only when no settings were passed in. FirstOrDefault yields Nothing for
        ' an empty result, which UnitCost and YieldCorrectionFactor handle as cost 0 and factor 1.
        _entityItem = If(entityItem, EntityItemService.GetPollingInfoByItemIdList(entityId, New List(Of Long) From {itemId}, transaction).FirstOrDefault())
    End Sub

    ''' <summary>
    ''' The store's cost per inventory unit. The stock count methods pass this per-unit value, while
    ''' the movement methods pass the total Cost.
    ''' </summary>
    Private ReadOnly Property UnitCost As Decimal
        Get
            Return If(_entityItem Is Nothing, 0D, _entityItem.InventoryUnitCost)
        End Get
    End Property

    ''' <summary>Quantity times unit cost, computed in Double, read after any yield adjustment.</summary>
    Public ReadOnly Property Cost As Decimal Implements IInventoryItem.Cost
        Get
            ' Recomputed on every read and multiplied in Double. For example, quantity 2.5 at unit
            ' cost 1.20 gives 3.0, returned as 3D.
            Return CDec(quantity * CDbl(UnitCost))
        End Get
    End Property

    ''' <summary>
    ''' Looked up on every read, outside any transaction. Returns an empty string when the item
    ''' isn't found.
    ''' </summary>
    Public ReadOnly Property ItemDescription As String
        Get
            Dim item As Brinofen.BusinessObjects.InventoryMovement.Item = ItemService.GetPollingInfo(itemID)
            Return If(item Is Nothing, String.Empty, item.Description)
        End Get
    End Property

    ''' <summary>The store's factor for the item, 1 when the store has no settings for it.</summary>
    Public ReadOnly Property YieldCorrectionFactor As Double Implements IInventoryItem.YieldCorrectionFactor
        Get
            Return If(_entityItem Is Nothing, 1, CDbl(_entityItem.YieldCorrectionFactor))
        End Get
    End Property

    ''' <summary>
    ''' Multiplies in place, so each call applies the factor again. For example, 10 with factor 1.05
    ''' becomes 10.5, and a second call gives 11.025. Call it once, before any posting that should
    ''' use the adjusted quantity.
    ''' </summary>
    Public Sub AdjustForYieldCorrectionFactor() Implements IInventoryItem.AdjustForYieldCorrectionFactor
        quantity = quantity * YieldCorrectionFactor
    End Sub

    ''' <summary>
    ''' A regular item carries no toppings.
    ''' </summary>
    Public ReadOnly Property ToppingCount As Integer Implements IInventoryItem.ToppingCount
        Get
            Return 0
        End Get
    End Property

    ''' <summary>Logs the sale against the sales line, then takes it off the period's stock.</summary>
    Public Function UpdateInventory_Sale(ByVal transactionSalesItemID As Long, ByVal revenueCentreID As Byte?,
                                         Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Sale
        ' The transaction item record is written first, with Cost converted to Double, then the
        ' balance is deducted. Neither call's result is checked: the method returns True whenever
        ' no exception is thrown.
        TransactionItemService.Insert(entityID, itemID, quantity, transactionDate, CDbl(Cost), transactionSalesItemID, inventoryUnit, _businessDay, revenueCentreID, transaction)
        ' The period's start and end dates bound the balance the sale is taken from.
        InventoryService.DeductSale(entityID, itemID, transactionDate, period.StartDate, period.EndDate, quantity, salesAmount, Cost, transaction)
        Return True
    End Function

    Public Function UpdateInventory_Waste(ByVal clerkID As Long, ByVal clerkName As String, ByVal reason As String, ByVal salesItemID As Long,
                                          ByVal transactionWasteID As Long, ByVal comment As String,
                                          Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Waste
        ' The spoilage stock adjustment record is written before the waste deduction.
        StockAdjust(StockAdjustType.TRX_SPOILAGE_TYPE, clerkID, clerkName, reason, salesItemID, transactionWasteID, comment, transaction)
        InventoryService.DeductWaste(entityID, itemID, transactionDate, period.StartDate, period.EndDate, quantity, Cost, transaction)
        Return True
    End Function

    ''' <summary>Sampling leaves stock as waste does, logged as sampling.</summary>
    Public Function UpdateInventory_Sampling(ByVal clerkID As Long, ByVal clerkName As String, ByVal reason As String, ByVal salesItemID As Long,
                                             ByVal transactionWasteID As Long, ByVal comment As String,
                                             Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Sampling
        ' Differs from the waste path only in the adjustment type recorded.
        StockAdjust(StockAdjustType.TRX_SAMPLING_TYPE, clerkID, clerkName, reason, salesItemID, transactionWasteID, comment, transaction)
        InventoryService.DeductWaste(entityID, itemID, transactionDate, period.StartDate, period.EndDate, quantity, Cost, transaction)
        Return True
    End Function

    Public Function UpdateInventory_InternalUse(ByVal clerkID As Long, ByVal clerkName As String, ByVal reason As String, ByVal comment As String,
                                                Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_InternalUse
        ' Internal use is tied to no sales line or waste record, so both ids go in as 0.
        StockAdjust(StockAdjustType.TRX_INTERNAL_USE_TYPE, clerkID, clerkName, reason, 0, 0, comment, transaction)
        InventoryService.DeductInternalUse(entityID, itemID, transactionDate, period.StartDate, period.EndDate, quantity, Cost, transaction)
        Return True
    End Function

    Private Sub StockAdjust(ByVal adjustType As StockAdjustType, ByVal clerkID As Long, ByVal clerkName As String, ByVal reason As String, ByVal salesItemID As Long,
                            ByVal transactionWasteID As Long, ByVal comment As String, ByVal transaction As SqlTransaction)
        ' Period fields, Cost and quantity are read at call time. Every adjustment type therefore
        ' records the same cost and quantity that the following deduction posts.
        TransactionStockAdjustService.Insert(entityID, itemID, period.FiscalYear, period.StartDate, period.EndDate, period.PeriodNo, clerkID, clerkName, adjustType,
                                             transactionDate, Cost, quantity, 0, 0, 0, 0, "", "", "", "", reason, salesItemID, _businessDay, transactionWasteID, comment, transaction)
    End Sub

    ''' <summary>
    ''' Used up as a component of the make transactionItemBOMMakeID. A regular item is not made on
    ''' its own, so without a make nothing is posted and 0 is returned.
    ''' </summary>
    Public Function UpdateInventory_Production(ByVal batchNo As Integer, ByVal batchDate As Date, ByVal clerkIDName As String,
                                               Optional ByVal transactionItemBOMMakeID As Int32 = 0,
                                               Optional ByVal transaction As SqlTransaction = Nothing) As Integer Implements IInventoryItem.UpdateInventory_Production
        If transactionItemBOMMakeID = 0 Then Return 0
        ' The component line is inserted before the deduction. The insert's result is returned as
        ' it stands, and the deduction runs whatever that result was.
        Dim result As Integer = TransactionItemBOMService.Insert(itemID, inventoryUnit, quantity, CDbl(Cost), transactionItemBOMMakeID, transaction)
        InventoryService.DeductProductionUse(entityID, itemID, transactionDate, period.StartDate, period.EndDate, quantity, Cost, transaction)
        Return result
    End Function

    ''' <summary>
    ''' Records the make of this (produced) item at the components' cost and adds it to stock;
    ''' returns the make's id, 0 when none was recorded.
    ''' </summary>
    Public Function UpdateInventory_Production_BOM(ByVal batchNo As Integer, ByVal batchDate As Date, ByVal clerkIDName As String, ByVal cost As Decimal,
                                                   Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' VB names are case-insensitive, so cost here is the parameter (the components' cost), not
        ' this item's Cost property.
        Dim makeID As Integer = TransactionItemBOMMakeService.Insert(entityID, itemID, transactionDate, inventoryUnit, quantity, CDbl(cost), batchNo, batchDate, clerkIDName, transaction)
        ' Stock is added only for a positive make id. Any other value is returned unchanged with
        ' nothing added.
        If makeID > 0 Then
            InventoryService.AddProduction(entityID, itemID, transactionDate, period.StartDate, period.EndDate, quantity, cost, transaction)
        End If
        Return makeID
    End Function

    Public Sub FulfillmentDispatch(Optional ByVal transaction As SqlTransaction = Nothing) Implements IInventoryItem.FulfillmentDispatch
        ' Unlike the sale path, no transaction item record is written first; quantity, salesAmount
        ' and Cost go straight to the period's balance.
        InventoryService.FulfillmentDispatch(entityID, itemID, transactionDate, period.StartDate, period.EndDate, quantity, salesAmount, Cost, transaction)
    End Sub

    ''' <summary>
    ''' Posts this quantity as the item's count; the variance against the running on hand is
    ''' worked out when the stock count message re-applies the counts.
    ''' </summary>
    Public Function CreateInventory_StockCount(ByVal clerkID As Long, ByVal clerkname As String,
                                               Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.CreateInventory_StockCount
        ' The count is posted at the transaction date with the per-unit cost rather than the total
        ' Cost.
        InventoryService.StockCount(entityID, itemID, transactionDate, period.StartDate, period.EndDate, 0, quantity, UnitCost, transaction)
        Return True
    End Function

    Public Function UpdateInventory_StockCount(ByVal clerkId As Long, ByVal clerkName As String, ByVal countTime As Date, ByVal countTimeAdjustment As StockVariance,
                                               ByVal processingTimeAdjustment As StockVariance, ByVal originalApplyDate As Date?,
                                               ByVal transactionStockCountLocationId As Long, ByVal transaction As SqlTransaction) As Boolean Implements IInventoryItem.UpdateInventory_StockCount
        ' The count is dated countTime, but the period bounds are still those of the transaction
        ' date's period.
        InventoryService.StockCount(entityID, itemID, countTime, period.StartDate, period.EndDate, 0, quantity, UnitCost, transaction)
        Return True
    End Function

    ''' <summary>A changed count: the four counted quantities, each in its stock take unit, replace the count.</summary>
    Public Function UpdateInventory_StockCountChange(ByVal transactionStockCountLocationId As Long, ByVal clerkId As Long, ByVal clerkName As String,
                                                     ByVal stockOnHand1 As Double, ByVal stockOnHand2 As Double, ByVal stockOnHand3 As Double, ByVal stockOnHand4 As Double,
                                                     ByVal countTime As Date, ByVal transaction As SqlTransaction) As Boolean Implements IInventoryItem.UpdateInventory_StockCountChange
        ' Read within the same transaction. The item must be found, since its stock take units are
        ' read from it on the next line.
        Dim item As Brinofen.BusinessObjects.InventoryMovement.Item = ItemService.GetPollingInfo(itemID, transaction)
        ' The third counted quantity is paired with this item's inventory unit, the other three
        ' with the item's stock take units 1, 2 and 4.
        Dim counted As Double = InventoryProcessing.CalculateStockOnHand(stockOnHand1, stockOnHand2, stockOnHand3, stockOnHand4,
                                                                         item.StocktakeUnit1, item.StocktakeUnit2, inventoryUnit, item.StocktakeUnit4)
        InventoryService.StockCountChange(entityID, itemID, countTime, period.StartDate, period.EndDate, 0, counted, UnitCost, transaction)
        Return True
    End Function

    ''' <summary>The batch adjustment moves this item's quantity as a stock count adjustment.</summary>
    Public Sub UpdateInventory_StockCountBatchAdjust(ByVal detail As TransactionStockCount, ByVal countTimeAdjustment As StockVariance, ByVal processingTimeAdjustment As StockVariance,
                                                     Optional ByVal transaction As SqlTransaction = Nothing) Implements IInventoryItem.UpdateInventory_StockCountBatchAdjust
        ' Posted at the transaction date, using this object's quantity and the per-unit cost.
        InventoryService.AdjustForStockCount(entityID, itemID, transactionDate, period.StartDate, period.EndDate, quantity, UnitCost, transaction)
    End Sub

    ''' <summary>Queues the recalculation of the item's stock from the transaction date on.</summary>
    Public Sub SendInventoryMessage() Implements IInventoryItem.SendInventoryMessage
        ' CInt narrows the Long store id and throws OverflowException beyond the Integer range.
        ' The message takes no SqlTransaction.
        Dim msg As New InventoryAdjustMessage(CInt(entityID), itemID, transactionDate, InventoryAdjustType.EndOfDay, True)
        msg.Send()
    End Sub

    Public Sub SendStockCountMessage() Implements IInventoryItem.SendStockCountMessage
        ' Same narrowing of the store id as the inventory message, with the stock count process
        ' type.
        Dim msg As New StockCountMessage(CInt(entityID), itemID, transactionDate, StockCountProcessType.StockCount)
        msg.Send()
    End Sub

    ''' <summary>The item itself is its one component.</summary>
    Public Function InventoryComponents(Optional ByVal includeSalesBOMs As Boolean = False) As ItemComponentList Implements IInventoryItem.InventoryComponents
        ' The component is a snapshot: quantity, Cost and the factor are copied as they are at
        ' this call, so a later yield adjustment doesn't change it. For example, quantity 3 at
        ' unit cost 2 gives an amount of 3 and a cost of 6.
        Dim component As New ItemComponent
        component.ItemID = itemID
        component.InventoryUnitAmount = quantity
        component.InventoryUnit = inventoryUnit
        ' This triggers the item lookup behind ItemDescription.
        component.ItemDescription = ItemDescription
        component.Cost = Cost
        ' Nothing unless SetComponentProperties ran before this call.
        component.ZoneId = _componentZoneId
        component.ServiceTypeId = _componentServiceTypeId
        component.YieldCorrectionFactor = YieldCorrectionFactor
        Return New ItemComponentList From {component}
    End Function

    ''' <summary>This overload makes no stock change and always reports success, as for a BOM.</summary>
    Public Function UpdateInventory_Waste(ByVal clerkID As Long, ByVal clerkName As String, ByVal reason As String, ByVal salesItemID As Long,
                                          ByVal transactionWasteID As Long, ByVal comment As String, ByVal stockOnHand1 As Double, ByVal stockUnit1 As String,
                                          ByVal stockOnHand2 As Double, ByVal stockUnit2 As String,
                                          Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Waste
        Return True
    End Function

    ''' <summary>
    ''' Only stores the values; they take effect in the next InventoryComponents call.
    ''' </summary>
    Public Sub SetComponentProperties(zoneId As Integer?, serviceTypeId As Integer?) Implements IInventoryItem.SetComponentProperties
        _componentServiceTypeId = serviceTypeId
        _componentZoneId = zoneId
    End Sub

End Class
